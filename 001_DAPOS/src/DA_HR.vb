' Provides SQL Server data access for an HR module: lookups, module settings, employees and their
' documents, social security, attendance, user links, leave, salary advances and payroll. Each
' call opens its own connection through one of three helpers: Query fills a DataTable, Scalar
' returns the first value, and Proc runs a stored procedure with a longer timeout. Only SaveLookup
' wraps its work in an explicit transaction. Branch-aware reads first map the caller's branch
' through ScopeBranch using DocScope's mode, then filter rows in SQL with dbo.FN_Branch_Visible.
' Advance lists pass through OnlyAssigned, and GeneratePayroll syncs the month's attendance before
' it calls the payroll procedure.
Imports System.Data.SqlClient
Imports GeneralApp

''' <summary>الموارد البشرية: الدليل، السجلّات (بمظهر إداري)، ثم الحضور والإجازات والسلف والرواتب.</summary>
Public NotInheritable Class DA_HR

#Region "Infrastructure"

    ''' <summary>
    ''' The alias members below share values with the plural members, so LookupKind.Job equals
    ''' LookupKind.JobTitles and both reach the same branch of LookupTable's Select Case.
    ''' </summary>
    Public Enum LookupKind
        Departments
        JobTitles
        Shifts
        LeaveTypes
        ' The program's names for the same kinds.
        Department = Departments
        Job = JobTitles
        JobTitle = JobTitles
        Shift = Shifts
        LeaveType = LeaveTypes
    End Enum

    ''' <summary>
    ''' These are the same three labels, in the same order, that the Employees query's CASE gives
    ''' for Status 1, Status 2 and any other value.
    ''' </summary>
    Public Shared ReadOnly StatusNames() As String = {"على رأس عمله", "موقوف", "منتهية خدمته"}
    ''' <summary>
    ''' The third label is at index 2, which matches the payroll Status = 2 that CancelAdvance
    ''' treats as posted.
    ''' </summary>
    Public Shared ReadOnly PayrollStatusNames() As String = {"مسودّة", "معتمد", "مرحَّل ومقفل"}

    ''' <summary>
    ''' The class holds only shared members, so the private constructor keeps it from being
    ''' instantiated.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Maps Nothing to DBNull.Value. ADO.NET treats a parameter whose Value is null as not
    ''' supplied, so without this mapping NullIfEmpty and Opt could not send SQL NULL.
    ''' </summary>
    Private Shared Function P(name As String, value As Object) As SqlParameter
        Return New SqlParameter(name, If(value Is Nothing, DBNull.Value, value))
    End Function

    ''' <summary>
    ''' Uses a fresh connection for each call. SqlDataAdapter.Fill opens and closes the connection
    ''' itself, so no Open call is needed. A SqlParameter can belong to only one command, so each
    ''' parameter array must be built anew for every call.
    ''' </summary>
    Private Shared Function Query(sql As String, ParamArray args() As SqlParameter) As DataTable
        Using c As New SqlConnection(Connection.ConStr)
            Using cmd As New SqlCommand(sql, c)
                cmd.CommandTimeout = 60
                cmd.Parameters.AddRange(args)
                Dim t As New DataTable()
                Using da As New SqlDataAdapter(cmd)
                    da.Fill(t)
                End Using
                Return t
            End Using
        End Using
    End Function

    ''' <summary>
    ''' ExecuteScalar needs an open connection, so Open is called explicitly. The result is Nothing
    ''' when no row comes back and DBNull for a NULL value, which is why callers test for both.
    ''' Statements that return nothing are also run through this helper.
    ''' </summary>
    Private Shared Function Scalar(sql As String, ParamArray args() As SqlParameter) As Object
        Using c As New SqlConnection(Connection.ConStr)
            Using cmd As New SqlCommand(sql, c)
                cmd.CommandTimeout = 60
                cmd.Parameters.AddRange(args)
                c.Open()
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Fill loads only the first result set of the procedure. A procedure that selects nothing
    ''' yields an empty table, which callers check with Rows.Count. The timeout is double the 60
    ''' seconds used for ad hoc queries.
    ''' </summary>
    Private Shared Function Proc(name As String, ParamArray args() As SqlParameter) As DataTable
        Using c As New SqlConnection(Connection.ConStr)
            Using cmd As New SqlCommand(name, c)
                cmd.CommandType = CommandType.StoredProcedure
                cmd.CommandTimeout = 120
                cmd.Parameters.AddRange(args)
                Dim t As New DataTable()
                Using da As New SqlDataAdapter(cmd)
                    da.Fill(t)
                End Using
                Return t
            End Using
        End Using
    End Function

    ''' <summary>هل وحدة الموارد البشرية مُركّبة في قاعدة البيانات (إجراء توليد الرواتب موجود)؟</summary>
    Public Shared Function IsInstalled() As Boolean
        Try
            ' Presence of the payroll-generation procedure is the only test. Any exception, such
            ' as an unreachable server, is reported as not installed.
            Return CInt(Scalar("SELECT CASE WHEN OBJECT_ID(N'dbo.SP_HR_PayrollGenerate') IS NULL THEN 0 ELSE 1 END")) = 1
        Catch
            Return False
        End Try
    End Function

#End Region

#Region "Lookups"

    ''' <summary>
    ''' The table name is concatenated into SQL, but it comes only from these four literals. Case
    ''' Else covers LeaveTypes, its alias, and any other integer cast to the enum.
    ''' </summary>
    Private Shared Function LookupTable(kind As LookupKind) As String
        Select Case kind
            Case LookupKind.Departments : Return "dbo.HR_Departments"
            Case LookupKind.JobTitles : Return "dbo.HR_JobTitles"
            Case LookupKind.Shifts : Return "dbo.HR_Shifts"
            Case Else : Return "dbo.HR_LeaveTypes"
        End Select
    End Function

    Public Shared Function LoadLookup(kind As LookupKind) As DataTable
        ' Returns every column. SaveLookup builds its commands from the same SELECT *, so a table
        ' loaded here and then edited has the shape SaveLookup expects.
        Return Query("SELECT * FROM " & LookupTable(kind) & " ORDER BY Name")
    End Function

    ''' <summary>
    ''' Returns only ID and Name of rows with IsActive = 1.
    ''' </summary>
    Public Shared Function ActiveLookup(kind As LookupKind) As DataTable
        Return Query("SELECT ID, Name FROM " & LookupTable(kind) & " WHERE IsActive = 1 ORDER BY Name")
    End Function

    ''' <summary>
    ''' SqlCommandBuilder derives INSERT, UPDATE and DELETE from the table's schema, and it needs a
    ''' primary key in that schema to build the update and delete commands. GetXCommand(True) names
    ''' parameters after columns. Every command must carry tx, because a command on a connection
    ''' with a pending local transaction is rejected otherwise. Only rows whose state is Added,
    ''' Modified or Deleted are written. If Update throws, Commit is never reached and disposing tx
    ''' rolls back.
    ''' </summary>
    Public Shared Sub SaveLookup(kind As LookupKind, table As DataTable)
        Using c As New SqlConnection(Connection.ConStr)
            c.Open()
            Using tx As SqlTransaction = c.BeginTransaction()
                Using da As New SqlDataAdapter("SELECT * FROM " & LookupTable(kind), c)
                    da.SelectCommand.Transaction = tx
                    Using cb As New SqlCommandBuilder(da)
                        da.InsertCommand = cb.GetInsertCommand(True)
                        da.UpdateCommand = cb.GetUpdateCommand(True)
                        da.DeleteCommand = cb.GetDeleteCommand(True)
                        For Each cmd In {da.InsertCommand, da.UpdateCommand, da.DeleteCommand}
                            cmd.Transaction = tx
                        Next
                        da.Update(table)
                    End Using
                End Using
                tx.Commit()
            End Using
        End Using
    End Sub

#End Region

#Region "Settings (حسابات الوحدة)"

    Public Shared Function GetSetting(key As String, fallback As String) As String
        ' A missing key (Nothing) and a NULL value (DBNull) both return fallback.
        Dim o = Scalar("SELECT [Value] FROM dbo.HR_Settings WHERE [Key] = @k", P("@k", key))
        If o Is Nothing OrElse IsDBNull(o) Then Return fallback
        Return CStr(o)
    End Function

    Public Shared Sub SetSetting(key As String, value As String)
        ' The MERGE upserts in a single statement. Passing Nothing for value stores NULL, which
        ' GetSetting then reads back as its fallback.
        Scalar("MERGE dbo.HR_Settings AS t USING (SELECT @k AS [Key]) AS s ON t.[Key] = s.[Key] " &
               "WHEN MATCHED THEN UPDATE SET [Value] = @v WHEN NOT MATCHED THEN INSERT ([Key], [Value]) VALUES (@k, @v);",
               P("@k", key), P("@v", value))
    End Sub

    ''' <summary>حسابات نظام التربيط المخصّصة للوحدة (MapKey يبدأ بـ "HR_").</summary>
    Public Shared Function AccountMap() As DataTable
        ' The LEFT JOIN keeps mappings that have no account yet, with Code and NameAr NULL. "[_]"
        ' escapes the LIKE wildcard, so only keys that literally start with "HR_" match.
        Return Query("SELECT m.MapKey, m.Description, a.Code, a.NameAr, m.AccountID " &
                     "FROM dbo.Acc_AccountMap m LEFT JOIN dbo.Acc_Accounts a ON a.AccountID = m.AccountID " &
                     "WHERE m.MapKey LIKE 'HR[_]%' ORDER BY m.MapKey")
    End Function

#End Region

#Region "Employees"

    ''' <summary>نطاق فرع الموارد البشرية بحسب وضع الفروع (وضع «عدة فروع»: الفرع المطلوب إن كان مسموحاً، أو كل الفروع المسموحة).</summary>
    Public Shared Function ScopeBranch(requested As Integer, Optional allowAllMine As Boolean = False) As Integer
        ' Example: in All mode, requested 0 gives -1 and requested 5 gives 5. In Several mode, an
        ' accessible 5 gives 5. Otherwise the result is DocScope.AllToken when allowAllMine is
        ' set, else the session branch, else requested unchanged. Advances and AdvancesSummary
        ' treat values of -1000 or less as that token.
        Select Case DocScope.Mode
            Case DocScope.ScopeMode.All
                Return If(requested > 0, requested, -1)
            Case DocScope.ScopeMode.Several
                If requested > 0 AndAlso DocScope.CanAccess(requested) Then Return requested
                If allowAllMine Then Return DocScope.AllToken
                Return If(DocScope.SessionBranch > 0, DocScope.SessionBranch, requested)
            Case Else
                ' فرع واحد: محور الجلسة (أو الفرع السائد) ثابت مهما كان المرسَل.
                If DocScope.BranchFilter > 0 Then Return DocScope.BranchFilter
                If DocScope.SessionBranch > 0 Then Return DocScope.SessionBranch
                Return requested
        End Select
    End Function

    Public Shared Function Employees(branchId As Integer, Optional activeOnly As Boolean = False, Optional includeUnassigned As Boolean = False) As DataTable
        branchId = ScopeBranch(branchId, True)
        Return Query("SELECT e.ID, e.UserID, e.Code, e.Name, e.NationalID, e.Phone, e.Address, e.BirthDate, e.HireDate, " &
                     "e.DepartmentID, e.JobTitleID, e.ShiftID, " &
                     "       e.BranchID, e.BasicSalary, e.Allowances, e.Deductions, e.Status, e.Notes, e.SsSubject, e.SsNumber, e.SsJoinDate, " &
                     "       d.Name AS Department, j.Name AS JobTitle, s.Name AS Shift, " &
                     "       CASE e.Status WHEN 1 THEN N'على رأس عمله' WHEN 2 THEN N'موقوف' ELSE N'منتهية خدمته' END AS StatusName " &
                     "FROM dbo.HR_Employees e " &
                     "LEFT JOIN dbo.HR_Departments d ON d.ID = e.DepartmentID " &
                     "LEFT JOIN dbo.HR_JobTitles j ON j.ID = e.JobTitleID " &
                     "LEFT JOIN dbo.HR_Shifts s ON s.ID = e.ShiftID " &
                     "WHERE dbo.FN_Branch_Visible(@b, e.BranchID) = 1 AND (@active = 0 OR e.Status = 1) " &
                     "ORDER BY e.Name",
                     P("@b", branchId), P("@active", If(activeOnly, 1, 0)), P("@all", If(includeUnassigned, 1, 0)))
    End Function

    ''' <summary>سجلّ التأمينات: الاشتراك ورقم التأمين وتاريخ الانضمام.</summary>
    Public Shared Sub SaveSocialSecurity(id As Integer, subject As Boolean, number As String, joinDate As DateTime?)
        ' The binary If keeps NullIfEmpty's trimmed text, or uses DBNull when it returns Nothing.
        ' The trailing SELECT 1 gives Scalar a value. An unknown id updates zero rows without
        ' error.
        Scalar("UPDATE dbo.HR_Employees SET SsSubject = @s, SsNumber = @n, SsJoinDate = @d WHERE ID = @id; SELECT 1",
               P("@id", id), P("@s", subject), P("@n", If(NullIfEmpty(number), CObj(DBNull.Value))),
               P("@d", If(joinDate.HasValue, CObj(joinDate.Value), CObj(DBNull.Value))))
    End Sub

    ''' <summary>نوع الحساب من شجرة المحاسبة (غير موجود = 0).</summary>
    Public Shared Function AccountType(accountId As Integer) As Integer
        ' An unknown account and a NULL AccType both yield 0.
        Dim o = Scalar("SELECT AccType FROM dbo.Acc_Accounts WHERE AccountID = @a", P("@a", accountId))
        Return If(o Is Nothing OrElse IsDBNull(o), 0, CInt(o))
    End Function

    ''' <summary>كشف التأمينات الشهري للفرع.</summary>
    Public Shared Function SocialSecurityMonthly(year As Integer, month As Integer, branchId As Integer) As DataTable
        ' branchId goes to the procedure as given, without ScopeBranch.
        Return Query("EXEC dbo.SP_HR_SocialSecurityMonthly @Year, @Month, @BranchID",
                     P("@Year", year), P("@Month", month), P("@BranchID", branchId))
    End Function

    ''' <summary>الكود التالي بعد أكبر كود رقمي للموظفين.</summary>
    Public Shared Function NextEmployeeCode() As String
        ' Only codes that are all digits and 1 to 9 characters long count. Nine digits always fit
        ' in int, so the CAST cannot overflow. Example: codes "12", "A7" and "0040" give max(12,
        ' 40) + 1 = "41". An empty table gives "1".
        Dim o = Scalar("SELECT ISNULL(MAX(CASE WHEN Code NOT LIKE N'%[^0-9]%' AND LEN(Code) BETWEEN 1 AND 9 THEN CAST(Code AS int) END), 0) + 1 FROM dbo.HR_Employees")
        Return CStr(o)
    End Function

    ''' <summary>حفظ (إضافة عند id = 0 أو تحديث). يرجّع رقم الموظف.</summary>
    Public Shared Function SaveEmployee(id As Integer, code As String, name As String, nationalId As String, phone As String,
                                        address As String, birthDate As DateTime?, hireDate As DateTime,
                                        departmentId As Integer?, jobTitleId As Integer?, shiftId As Integer?,
                                        branchId As Integer?, basic As Decimal, allowances As Decimal, deductions As Decimal,
                                        status As Integer, notes As String, userId As Integer) As Integer
        ' فرع تلقائي للموظف بلا فرع مختار: فرع المحور أو الجلسة أو الفرع الافتراضي.
        If Not branchId.HasValue OrElse branchId.Value <= 0 Then
            branchId = If(DocScope.BranchFilter > 0, DocScope.BranchFilter,
                          If(DocScope.SessionBranch > 0, DocScope.SessionBranch, DocScope.DefaultBranch()))
        End If
        ' Opt turns a null or non-positive id into NULL, so department 0 means none. Blank text
        ' fields become NULL through NullIfEmpty. The array is handed to Scalar only once.
        Dim args = {P("@id", id), P("@code", code), P("@name", name), P("@nid", NullIfEmpty(nationalId)),
                    P("@phone", NullIfEmpty(phone)), P("@addr", NullIfEmpty(address)),
                    P("@birth", If(birthDate.HasValue, CObj(birthDate.Value), CObj(DBNull.Value))),
                    P("@hire", hireDate), P("@dept", Opt(departmentId)), P("@job", Opt(jobTitleId)),
                    P("@shift", Opt(shiftId)), P("@branch", Opt(branchId)),
                    P("@basic", basic), P("@allow", allowances), P("@ded", deductions),
                    P("@status", status), P("@notes", NullIfEmpty(notes)), P("@user", userId)}
        ' A single batch decides the mode. When id > 0, the batch updates and echoes @id even if
        ' no row matched. Otherwise it inserts and returns SCOPE_IDENTITY cast to int. Example: id
        ' 0 returns the new identity, and id 15 returns 15. CreatedBy is set only on insert, so
        ' userId has no effect on update.
        Dim sql = "IF @id > 0 BEGIN " &
                  "  UPDATE dbo.HR_Employees SET Code=@code, Name=@name, NationalID=@nid, Phone=@phone, Address=@addr, BirthDate=@birth, HireDate=@hire, " &
                  "    DepartmentID=@dept, JobTitleID=@job, ShiftID=@shift, BranchID=@branch, BasicSalary=@basic, Allowances=@allow, Deductions=@ded, " &
                  "    Status=@status, Notes=@notes WHERE ID=@id; SELECT @id; " &
                  "END ELSE BEGIN " &
                  "  INSERT INTO dbo.HR_Employees (Code, Name, NationalID, Phone, Address, BirthDate, HireDate, DepartmentID, JobTitleID, ShiftID, BranchID, " &
                  "    BasicSalary, Allowances, Deductions, Status, Notes, CreatedBy) " &
                  "  VALUES (@code, @name, @nid, @phone, @addr, @birth, @hire, @dept, @job, @shift, @branch, @basic, @allow, @ded, @status, @notes, @user); " &
                  "  SELECT CAST(SCOPE_IDENTITY() AS int); END"
        Return CInt(Scalar(sql, args))
    End Function

    Public Shared Sub DeleteEmployee(id As Integer)
        ' If any attendance, payroll line, advance or leave request references the employee, THROW
        ' raises error 52100. That error reaches the caller as a SqlException, and the batch stops
        ' before DELETE runs.
        Scalar("IF EXISTS (SELECT 1 FROM dbo.HR_Attendance WHERE EmployeeID = @id) OR EXISTS (SELECT 1 FROM dbo.HR_PayrollLines WHERE EmployeeID = @id) " &
               "   OR EXISTS (SELECT 1 FROM dbo.HR_Advances WHERE EmployeeID = @id) OR EXISTS (SELECT 1 FROM dbo.HR_LeaveRequests WHERE EmployeeID = @id) " &
               "  THROW 52100, N'للموظف حضور أو رواتب أو سلف أو إجازات — غيّر حالته إلى «منتهية خدمته» بدل الحذف.', 1; " &
               "DELETE FROM dbo.HR_Employees WHERE ID = @id;",
               P("@id", id))
    End Sub

    Public Shared Function EmployeeDocs(employeeId As Integer) As DataTable
        ' Newest first by AddedAt.
        Return Query("SELECT ID, Title, FilePath, AddedAt FROM dbo.HR_EmployeeDocs WHERE EmployeeID = @e ORDER BY AddedAt DESC", P("@e", employeeId))
    End Function

    Public Shared Sub AddEmployeeDoc(employeeId As Integer, title As String, filePath As String, userId As Integer)
        ' A blank path is stored as NULL. The title is stored exactly as passed.
        Scalar("INSERT INTO dbo.HR_EmployeeDocs (EmployeeID, Title, FilePath, AddedBy) VALUES (@e, @t, @f, @u)",
               P("@e", employeeId), P("@t", title), P("@f", NullIfEmpty(filePath)), P("@u", userId))
    End Sub

    Public Shared Sub DeleteEmployeeDoc(docId As Integer)
        ' Removes only the database row.
        Scalar("DELETE FROM dbo.HR_EmployeeDocs WHERE ID = @id", P("@id", docId))
    End Sub

#End Region

#Region "Attendance (الحضور)"

    ''' <summary>سجل حضور يوم معين: كل الموظفين النشطين في الفرع مع حضورهم إن وُجد.</summary>
    Public Shared Function AttendanceDay(day As Date, branchId As Integer) As DataTable
        ' The date test sits in the LEFT JOIN, not in WHERE, so active employees hired by that day
        ' appear even without a record. Their times are NULL, IsAbsent and IsManual are 0, and
        ' Saved is 0. day.Date drops any time part.
        Return Query("SELECT e.ID AS EmployeeID, e.Code, e.Name, s.Name AS Shift, a.CheckIn, a.CheckOut, ISNULL(a.IsAbsent, 0) AS IsAbsent, " &
                     "       a.LateMinutes, a.OvertimeMinutes, a.Note, ISNULL(a.IsManual, 0) AS IsManual, " &
                     "CASE WHEN a.ID IS NULL THEN 0 ELSE 1 END AS Saved " &
                     "FROM dbo.HR_Employees e LEFT JOIN dbo.HR_Shifts s ON s.ID = e.ShiftID " &
                     "LEFT JOIN dbo.HR_Attendance a ON a.EmployeeID = e.ID AND a.WorkDate = @d " &
                     "WHERE e.Status = 1 AND e.HireDate <= @d AND dbo.FN_Branch_Visible(@b, e.BranchID) = 1 ORDER BY e.Name",
                     P("@d", day.Date), P("@b", ScopeBranch(branchId, True)))
    End Function

    Public Shared Sub SaveAttendance(employeeId As Integer, day As Date, checkIn As TimeSpan?, checkOut As TimeSpan?,
                                     isAbsent As Boolean, note As String, userId As Integer, manual As Boolean)
        ' Absent times are sent as NULL. The procedure's result table is discarded.
        Proc("SP_HR_AttendanceSave",
             P("@EmployeeID", employeeId), P("@WorkDate", day.Date),
             P("@CheckIn", If(checkIn.HasValue, CObj(checkIn.Value), CObj(DBNull.Value))),
             P("@CheckOut", If(checkOut.HasValue, CObj(checkOut.Value), CObj(DBNull.Value))),
             P("@IsAbsent", isAbsent), P("@Note", NullIfEmpty(note)),
             P("@UserID", userId), P("@Manual", manual))
    End Sub

    Public Shared Sub SyncAttendance(fromDate As Date, toDate As Date, userId As Integer)
        ' Both bounds are truncated to dates. GeneratePayroll calls this over a whole month.
        Proc("SP_HR_AttendanceSync", P("@FromDate", fromDate.Date), P("@ToDate", toDate.Date), P("@UserID", userId))
    End Sub

#End Region

#Region "Portal linkage (ربط المستخدم بموظف + طلبات الموظف)"

    Public Shared Function UsersForLink(employeeId As Integer) As DataTable
        ' Lists users not linked to any other employee. The user already linked to employeeId
        ' stays in the list so it can still be shown. NULLIF turns an empty full name into NULL so
        ' UserName is used instead. ORDER BY 2 sorts by that Name.
        Return Query("SELECT u.ID, ISNULL(NULLIF(u.UserFullName, N''), u.UserName) AS Name " &
                     "FROM dbo.Tbl_Gen_Users u WHERE NOT EXISTS (SELECT 1 FROM dbo.HR_Employees e WHERE e.UserID = u.ID AND e.ID <> @e) " &
                     "ORDER BY 2", P("@e", employeeId))
    End Function

    Public Shared Sub LinkUser(employeeId As Integer, userId As Integer?)
        ' Passing Nothing or a non-positive id clears the link by writing NULL.
        Scalar("UPDATE dbo.HR_Employees SET UserID = @u WHERE ID = @e;", P("@e", employeeId), P("@u", Opt(userId)))
    End Sub

#End Region

#Region "Reports"

    Public Shared Function AttendanceReport(fromDate As Date, toDate As Date, branchId As Integer) As DataTable
        ' CONVERT style 108 yields hh:mm:ss, and varchar(5) cuts it to hh:mm. The inner JOIN means
        ' only saved attendance rows appear. BETWEEN includes both end dates.
        Return Query("SELECT e.Code, e.Name, a.WorkDate, CONVERT(varchar(5), a.CheckIn, 108) AS CheckIn, CONVERT(varchar(5), a.CheckOut, 108) AS CheckOut, " &
                     "       CASE WHEN a.IsAbsent = 1 THEN N'غائب' ELSE N'' END AS Absent, a.LateMinutes, a.OvertimeMinutes, " &
                     "       CASE WHEN a.IsManual = 1 THEN N'يدوي' ELSE N'' END AS Manual " &
                     "FROM dbo.HR_Attendance a JOIN dbo.HR_Employees e ON e.ID = a.EmployeeID " &
                     "WHERE a.WorkDate BETWEEN @f AND @t AND dbo.FN_Branch_Visible(@b, e.BranchID) = 1 ORDER BY e.Name, a.WorkDate",
                     P("@f", fromDate.Date), P("@t", toDate.Date), P("@b", ScopeBranch(branchId, True)))
    End Function

#End Region

#Region "Leave requests"

    Public Shared Function LeaveRequests(year As Integer, status As Integer, Optional branchId As Integer = -1) As DataTable
        ' A status of -1 returns all statuses. The year is taken from FromDate, so a request
        ' crossing a year end is listed under its start year. Only employees with a job title
        ' appear.
        Return Query("SELECT r.ID, e.Code, e.Name, t.Name AS LeaveType, r.FromDate, r.ToDate, r.Days, r.Reason, r.Status, " &
                     "       CASE r.Status WHEN 0 THEN N'معلّق' WHEN 1 THEN N'موافق عليه' ELSE N'مرفوض' END AS StatusName " &
                     "FROM dbo.HR_LeaveRequests r JOIN dbo.HR_Employees e ON e.ID = r.EmployeeID " &
                     "JOIN dbo.HR_LeaveTypes t ON t.ID = r.LeaveTypeID " &
                     "WHERE YEAR(r.FromDate) = @y AND (@s = -1 OR r.Status = @s) AND dbo.FN_Branch_Visible(@b, e.BranchID) = 1 AND e.JobTitleID IS NOT NULL ORDER BY r.FromDate DESC, e.Name",
                     P("@y", year), P("@s", status), P("@b", ScopeBranch(branchId, True)))
    End Function

    Public Shared Sub AddLeave(employeeId As Integer, leaveTypeId As Integer, fromDate As Date, toDate As Date, reason As String, userId As Integer)
        ' Counts calendar days inclusively. From day 1 to day 3 gives 2 + 1 = 3, and a single day
        ' gives 1.
        Dim days As Integer = CInt((toDate.Date - fromDate.Date).TotalDays) + 1
        Scalar("INSERT INTO dbo.HR_LeaveRequests (EmployeeID, LeaveTypeID, FromDate, ToDate, Days, Reason, CreatedBy) " &
               "VALUES (@e, @t, @f, @to, @d, @r, @u)",
               P("@e", employeeId), P("@t", leaveTypeId), P("@f", fromDate.Date), P("@to", toDate.Date),
               P("@d", days), P("@r", NullIfEmpty(reason)), P("@u", userId))
    End Sub

    ''' <summary>أول طلب متداخل (للموظف) مع الفترة، أو Nothing إن لم يوجد.</summary>
    Public Shared Function LeaveOverlap(employeeId As Integer, fromDate As Date, toDate As Date) As DataRow
        ' Returns the first overlapping row, or Nothing when the function returns none. The fourth
        ' argument is always NULL here.
        Dim t = Query("SELECT * FROM dbo.FN_HR_LeaveOverlap(@e, @f, @t, NULL)",
                      P("@e", employeeId), P("@f", fromDate.Date), P("@t", toDate.Date))
        Return If(t.Rows.Count = 0, Nothing, t.Rows(0))
    End Function

    Public Shared Sub DecideLeave(id As Integer, approve As Boolean, userId As Integer)
        Proc("SP_HR_LeaveDecide", P("@ID", id), P("@Approve", approve), P("@UserID", userId))
    End Sub

    ''' <summary>سحب طلب معلّق قبل اتخاذ القرار (المقرَّر لا يُلغى بل يبقى في السجلّ).</summary>
    Public Shared Sub DeletePendingLeave(id As Integer)
        ' Status 0 is the pending state shown by LeaveRequests. THROW 52101 fires both for decided
        ' requests and for an id that does not exist.
        Scalar("IF NOT EXISTS (SELECT 1 FROM dbo.HR_LeaveRequests WHERE ID = @id AND Status = 0) " &
               "  THROW 52101, N'يُحذف الطلب المعلّق فقط — المقرَّر يبقى في السجلّ.', 1; " &
               "DELETE FROM dbo.HR_LeaveRequests WHERE ID = @id;", P("@id", id))
    End Sub

    Public Shared Function LeaveBalances(year As Integer) As DataTable
        ' Balances are per year only, with no branch parameter.
        Return Proc("SP_HR_LeaveBalances", P("@Year", year))
    End Function

#End Region

#Region "Advances (السلف)"

    Public Shared Function Advances(openOnly As Boolean, Optional branchId As Integer = -1) As DataTable
        ' OnlyAssigned receives this resolved value as viewer. A value of -1 applies no branch
        ' filter, and the token value is left for FN_Branch_Visible to interpret.
        branchId = ScopeBranch(branchId, True)
        ' رمز «كل فروعي» (-1000 فأقل) يُمرَّر للإجراء كـ -1، ثم يُصفّى الناتج بحسب الفروع المرئية.
        Return OnlyAssigned(Proc("SP_HR_AdvanceList", P("@OpenOnly", If(openOnly, 1, 0)), P("@BranchID", If(branchId <= -1000, -1, branchId))), branchId)
    End Function

    ''' <summary>يضيف سلفة بعدد أقساط أو بمبلغ قسط (له الأولوية) مع تاريخ بدء اختياري. يرجّع رقم السلفة.</summary>
    Public Shared Function AddAdvance(employeeId As Integer, day As Date, amount As Decimal, installments As Integer, note As String,
                                      userId As Integer, Optional installmentAmount As Decimal = 0,
                                      Optional startDate As Date? = Nothing) As Integer
        ' A positive installmentAmount takes precedence: the installment count is then sent as
        ' NULL. Otherwise only the count is sent, and the amount is NULL.
        Dim t = Proc("SP_HR_AdvanceAdd", P("@EmployeeID", employeeId), P("@AdvanceDate", day.Date), P("@Amount", amount),
                     P("@Installments", If(installmentAmount > 0, CObj(DBNull.Value), CObj(installments))),
                     P("@InstallmentAmount", If(installmentAmount > 0, CObj(installmentAmount), CObj(DBNull.Value))),
                     P("@StartDate", If(startDate.HasValue, CObj(startDate.Value.Date), CObj(DBNull.Value))),
                     P("@Note", NullIfEmpty(note)), P("@UserID", userId))
        ' The first column of the first row, or 0 when the procedure returns nothing.
        Dim advId As Integer = If(t.Rows.Count > 0, CInt(t.Rows(0)(0)), 0)

        ' عند وجود أكثر من سلفة مفتوحة للموظف يُعاد توزيع المتبقّي من أقساطها
        ' على عدد أشهر جديد بحسب مبلغ القسط أو عدد الأقساط.
        Dim openAdvances = Query("SELECT COUNT(DISTINCT a.ID) AS N, ISNULL(SUM(i.Amount - i.PaidAmount), 0) AS Remaining " &
                                 "FROM dbo.HR_Advances a JOIN dbo.HR_AdvanceInstallments i ON i.AdvanceID = a.ID AND i.Status IN (0, 2) " &
                                 "WHERE a.EmployeeID = @e AND a.Status = 1", P("@e", employeeId))
        ' Counts only open advances (Status 1) that still have installments in status 0 or 2, and
        ' sums what is unpaid on them. Consolidation runs only when more than one such advance
        ' exists, which includes the one just added.
        If openAdvances.Rows.Count > 0 AndAlso CInt(openAdvances.Rows(0)("N")) > 1 Then
            Dim remaining As Decimal = CDec(openAdvances.Rows(0)("Remaining"))
            ' Example: a remaining 2500 with an installment of 1000 gives Ceiling(2.5) = 3 months.
            ' Without an installment amount, the count is used, with a minimum of 1, so 0 becomes
            ' 1.
            Dim newMonths As Integer = If(installmentAmount > 0, CInt(Math.Ceiling(remaining / installmentAmount)), Math.Max(1, installments))
            ' When no start date is given, the advance date is used.
            Proc("SP_HR_AdvanceConsolidate", P("@EmployeeID", employeeId), P("@Months", newMonths),
                 P("@StartDate", If(startDate.HasValue, CObj(startDate.Value.Date), CObj(day.Date))), P("@UserID", userId))
        End If
        ' Returns the new advance id whether or not consolidation ran.
        Return advId
    End Function

    Public Shared Function AdvanceInstallments(advanceId As Integer) As DataTable
        Return Proc("SP_HR_AdvanceInstallments", P("@AdvanceID", advanceId))
    End Function

    Public Shared Sub PostponeInstallment(installmentId As Integer, userId As Integer)
        ' All rules for postponing live in the procedure.
        Proc("SP_HR_AdvanceInstallmentPostpone", P("@InstallmentID", installmentId), P("@UserID", userId))
    End Sub

    Public Shared Sub EditInstallment(installmentId As Integer, amount As Decimal, userId As Integer)
        ' The new amount is validated only by the procedure.
        Proc("SP_HR_AdvanceInstallmentEdit", P("@InstallmentID", installmentId), P("@Amount", amount), P("@UserID", userId))
    End Sub

    ''' <summary>سداد مبكّر للسلفة. يرجّع سطر النتيجة من الإجراء.</summary>
    Public Shared Function RepayAdvance(advanceId As Integer, amount As Decimal, day As Date, note As String, userId As Integer) As String
        Dim t = Proc("SP_HR_AdvanceRepay", P("@AdvanceID", advanceId), P("@Amount", amount), P("@PayDate", day.Date),
                     P("@Note", NullIfEmpty(note)), P("@UserID", userId))
        ' Reads the Result column of the first row, or returns an empty string when no row comes
        ' back.
        Return If(t.Rows.Count > 0, CStr(t.Rows(0)("Result")), String.Empty)
    End Function

    Public Shared Function AdvanceStatement(employeeId As Integer) As DataTable
        Return Proc("SP_HR_AdvanceStatement", P("@EmployeeID", employeeId))
    End Function

    Public Shared Function AdvancesSummary(branchId As Integer) As DataTable
        ' Uses the same token-to--1 mapping and viewer filtering as Advances.
        branchId = ScopeBranch(branchId, True)
        Return OnlyAssigned(Proc("SP_HR_AdvancesSummary", P("@BranchID", If(branchId <= -1000, -1, branchId))), branchId)
    End Function

    ''' <summary>مزامنة المستخدمين الجدد إن وُجد إجراؤها. صامتة: الخطأ يُسجَّل في التتبّع فقط.</summary>
    Public Shared Sub SyncUsers(userId As Integer)
        ' The existence test runs inside SQL, so a database without the procedure does nothing.
        ' Any exception is written to Trace and swallowed, so callers never see a failure.
        Try
            Scalar("IF OBJECT_ID(N'dbo.SP_HR_SyncUsers') IS NOT NULL EXEC dbo.SP_HR_SyncUsers @UserID = @u, @Silent = 1; SELECT 1",
                   P("@u", userId))
        Catch ex As Exception
            Trace.WriteLine("DA_HR.SyncUsers: " & ex.Message)
        End Try
    End Sub

    ''' <summary>يضيف مستخدمي الفرع كموظفين. يرجّع القيمة الأولى من نتيجة الإجراء (0 إن لم توجد).</summary>
    Public Shared Function EmployeesFromUsers(branchId As Integer, userId As Integer) As Integer
        Dim t = Proc("SP_HR_EmployeesFromUsers", P("@BranchID", branchId), P("@UserID", userId))
        ' branchId is not passed through ScopeBranch. No rows, or a NULL first value, yields 0.
        Return If(t.Rows.Count > 0 AndAlso Not IsDBNull(t.Rows(0)(0)), CInt(t.Rows(0)(0)), 0)
    End Function

    Public Shared Sub CancelAdvance(id As Integer)
        ' The guards run in order: a posted journal raises 52102, deductions in a payroll with
        ' Status 2 raise 52103, and early repayments raise 52104. Once all guards pass, the
        ' remaining deduction rows are deleted and the advance row is kept with Status 0, outside
        ' the Status 1 that AddAdvance counts as open.
        Scalar("IF EXISTS (SELECT 1 FROM dbo.HR_Advances WHERE ID = @id AND JournalID IS NOT NULL) " &
               "  THROW 52102, N'السلفة مرحَّلة محاسبياً — لا تُلغى.', 1; " &
               "IF EXISTS (SELECT 1 FROM dbo.HR_AdvanceDeductions d JOIN dbo.HR_Payrolls p ON p.ID = d.PayrollID " &
               "WHERE d.AdvanceID = @id AND p.Status = 2) " &
               "  THROW 52103, N'اقتُطع من السلفة في رواتب مرحَّلة — لا تُلغى.', 1; " &
               "IF EXISTS (SELECT 1 FROM dbo.HR_AdvanceRepayments WHERE AdvanceID = @id) " &
               "  THROW 52104, N'سُدِّد من السلفة مبكراً — لا تُلغى.', 1; " &
               "DELETE d FROM dbo.HR_AdvanceDeductions d WHERE d.AdvanceID = @id; UPDATE dbo.HR_Advances SET Status = 0 WHERE ID = @id;",
               P("@id", id))
    End Sub

    ''' <summary>يرحّل السلفة محاسبياً. يرجّع سطر النتيجة من الإجراء.</summary>
    Public Shared Function PostAdvance(id As Integer, userId As Integer) As String
        Dim t = Proc("SP_HR_AdvancePost", P("@ID", id), P("@UserID", userId))
        ' Returns the Result column of the first row, or an empty string.
        Return If(t.Rows.Count > 0, CStr(t.Rows(0)("Result")), String.Empty)
    End Function

    ''' <summary>يُسقط الموظفين بلا مسمى وظيفي من مخرجات السلف.
    ''' viewer: -1 = بلا تصفية فروع؛ غير ذلك يُبقي موظفي الفروع المرئية له فقط.</summary>
    Private Shared Function OnlyAssigned(t As DataTable, Optional viewer As Integer = -1) As DataTable
        ' A table without an EmployeeID column is returned untouched. The allowed ids are
        ' employees that have a job title and, unless viewer is -1, that FN_Branch_Visible shows
        ' to viewer.
        If t Is Nothing OrElse Not t.Columns.Contains("EmployeeID") Then Return t
        Dim assignedIds As New HashSet(Of Integer)
        For Each r As DataRow In Query("SELECT ID FROM dbo.HR_Employees WHERE JobTitleID IS NOT NULL " &
                                       "AND (@v = -1 OR dbo.FN_Branch_Visible(@v, BranchID) = 1)", P("@v", viewer)).Rows
            assignedIds.Add(CInt(r("ID")))
        Next
        ' Walks backwards because RemoveAt shifts later indexes. Rows with a NULL EmployeeID are
        ' removed as well.
        For i As Integer = t.Rows.Count - 1 To 0 Step -1
            If IsDBNull(t.Rows(i)("EmployeeID")) OrElse Not assignedIds.Contains(CInt(t.Rows(i)("EmployeeID"))) Then t.Rows.RemoveAt(i)
        Next
        ' RemoveAt already drops rows from the collection. AcceptChanges marks the remaining rows
        ' Unchanged, so an adapter would see nothing to save.
        t.AcceptChanges()
        Return t
    End Function

#End Region

#Region "Payroll (الرواتب)"

    Public Shared Function PayrollHeader(year As Integer, month As Integer, branchId As Integer) As DataTable
        ' Unlike the list methods, this passes no allowAllMine, so Several mode falls back to a
        ' concrete branch. The query compares BranchID for equality rather than calling
        ' FN_Branch_Visible.
        branchId = ScopeBranch(branchId)

        Return Query("SELECT * FROM dbo.HR_Payrolls WHERE PayYear = @y AND PayMonth = @m AND BranchID = @b",
                     P("@y", year), P("@m", month), P("@b", branchId))
    End Function

    Public Shared Function PayrollLines(payrollId As Integer) As DataTable
        ' The LEFT JOIN keeps employees without a department. EmployeeID is returned last, after
        ' the display columns.
        Return Query("SELECT e.Code, e.Name, d.Name AS Department, l.Basic, l.Allowances, l.OvertimeHours, l.OvertimeAmount, l.Deductions, " &
                     "       l.AbsenceDays, l.AbsenceAmount, l.UnpaidLeaveDays, l.UnpaidLeaveAmount, l.AdvanceInstallment, " &
                     "l.SsWage, l.SsEmployee, l.SsCompany, l.Net, l.EmployeeID " &
                     "FROM dbo.HR_PayrollLines l JOIN dbo.HR_Employees e ON e.ID = l.EmployeeID " &
                     "LEFT JOIN dbo.HR_Departments d ON d.ID = e.DepartmentID " &
                     "WHERE l.PayrollID = @p ORDER BY e.Name", P("@p", payrollId))
    End Function

    Public Shared Function GeneratePayroll(year As Integer, month As Integer, branchId As Integer, userId As Integer) As Integer
        ' مزامنة الحضور لشهر الراتب كاملاً قبل توليد المسيّر.
        Dim monthStart As New Date(year, month, 1)
        ' Covers the first through last day of the month. For month 2 of a leap year, the range
        ' ends on day 29. An invalid month throws in the Date constructor before any database
        ' call.
        SyncAttendance(monthStart, monthStart.AddMonths(1).AddDays(-1), userId)
        Dim t = Proc("SP_HR_PayrollGenerate", P("@Year", year), P("@Month", month), P("@BranchID", ScopeBranch(branchId)), P("@UserID", userId))
        ' Expects the procedure to return a row with PayrollID. An empty result raises an
        ' exception here.
        Return CInt(t.Rows(0)("PayrollID"))
    End Function

    Public Shared Sub ApprovePayroll(payrollId As Integer, userId As Integer, reopen As Boolean)
        ' The reopen flag is passed through so the procedure handles both approving and reopening.
        Proc("SP_HR_PayrollApprove", P("@ID", payrollId), P("@UserID", userId), P("@Reopen", reopen))
    End Sub

    ''' <summary>يرحّل المسيّر محاسبياً. يرجّع سطر النتيجة من الإجراء.</summary>
    Public Shared Function PostPayroll(payrollId As Integer, userId As Integer) As String
        ' إن سُدّد بعض أقساط هذا المسيّر في مسيّر أو سداد آخر بعد توليده، يجب إعادة التوليد أولاً.
        If CInt(Scalar("SELECT CASE WHEN OBJECT_ID(N'dbo.SP_HR_PayrollStaleDeductions') IS NULL THEN 0 ELSE 1 END")) = 1 Then
            ' A database without this procedure skips the check. If the procedure returns any row,
            ' posting is blocked with the bilingual exception, before SP_HR_PayrollPost runs.
            Dim stale = Proc("SP_HR_PayrollStaleDeductions", P("@ID", payrollId))
            If stale.Rows.Count > 0 Then Throw New InvalidOperationException(
                "أقساط السلف في هذا المسيّر تغيّرت بعد توليده (سُدّد بعضها في مسيّر أو سداد آخر) — أعد توليد المسيّر ثم رحّله. / Advance installments changed after this payroll was generated — regenerate it first.")
        End If
        Dim t = Proc("SP_HR_PayrollPost", P("@ID", payrollId), P("@UserID", userId))
        Return If(t.Rows.Count > 0, CStr(t.Rows(0)("Result")), String.Empty)
    End Function

    ''' <summary>يصرف المسيّر من الخزينة أو البنك. يرجّع رقم القيد.</summary>
    Public Shared Function PayPayroll(payrollId As Integer, payDate As Date, useBank As Boolean, userId As Integer) As String
        Dim t = Proc("SP_HR_PayrollPay", P("@ID", payrollId), P("@PayDate", payDate.Date), P("@UseBank", useBank), P("@UserID", userId))
        ' The JournalID of the first row is returned as text, or an empty string when no row comes
        ' back.
        Return If(t.Rows.Count > 0, CStr(t.Rows(0)("JournalID")), String.Empty)
    End Function

#End Region

#Region "Small Helpers"

    ''' <summary>
    ''' Trims both ends. Whitespace-only or Nothing becomes Nothing, which P sends as NULL. Example:
    ''' "  A  " becomes "A".
    ''' </summary>
    Private Shared Function NullIfEmpty(s As String) As Object
        If s Is Nothing OrElse s.Trim().Length = 0 Then Return Nothing
        Return s.Trim()
    End Function

    Private Shared Function Opt(v As Integer?) As Object
        ' Nothing, 0 or a negative value becomes Nothing, and therefore NULL. Example: Opt(0)
        ' gives NULL and Opt(7) gives 7.
        Return If(v.HasValue AndAlso v.Value > 0, CObj(v.Value), Nothing)
    End Function

#End Region

End Class
