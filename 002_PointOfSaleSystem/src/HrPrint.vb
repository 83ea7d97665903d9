' Builds printable A4 HR reports. Most public functions fetch a DataTable from DA_HR, create an
' A4Report with a fixed Key and a translated title, declare columns by name to match that table,
' and add its rows as one or more blocks. PayrollSummary and PayrollSlips do not query anything;
' they lay out payroll rows the caller has already computed. The private helpers build subtitle
' text from dates and months, and Dec turns raw cell values into Decimal. The class holds no
' mutable state; Inv is its only shared field.
Imports System.Globalization
Imports DA_POS

''' <summary>
''' بناء تقارير الموارد البشرية بصورة A4 — عرض البيانات الموحّدة
''' (نفس مصدر واجهة الموارد البشرية: DA_HR) دون تكرار منطق التخزين أو الحسابات.
''' </summary>
Public NotInheritable Class HrPrint

    ''' <summary>
    ''' Invariant culture keeps digits, separators and the Gregorian calendar fixed whatever the
    ''' thread culture is. Every number and date written into report text goes through it.
    ''' </summary>
    Private Shared ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture

    ''' <summary>
    ''' The private constructor, together with NotInheritable, leaves the class as a holder of
    ''' shared functions that cannot be instantiated.
    ''' </summary>
    Private Sub New()
    End Sub

    '=============================== مساعدات عرض ===============================
    Private Shared Function DateText(value As Date) As String
        ' Always uses year-month-day with the invariant culture, then passes the text through
        ' A4Document.Ltr like the other numeric fragments here. For example, 5 March 2024 becomes
        ' "2024-03-05".
        Return A4Document.Ltr(value.ToString("yyyy-MM-dd", Inv))
    End Function

    Private Shared Function Period(fromDate As Date, toDate As Date) As String
        ' The two dates are not compared, so a reversed range prints exactly as given.
        Return UiText.T("الفترة من ") & DateText(fromDate) & UiText.T(" إلى ") & DateText(toDate)
    End Function

    Public Shared Function MonthTitle(year As Integer, month As Integer) As String
        ' The month is padded to two digits before the year: month 3 of 2024 gives "03/2024".
        ' Neither value is range-checked, so month 13 prints as "13/2024".
        Return UiText.T("شهر ") & A4Document.Ltr(month.ToString("00", Inv) & "/" & year.ToString(Inv))
    End Function

    '=============================== قائمة الموظفين ===============================
    Public Shared Function EmployeeList(branchId As Integer) As A4Report
        Dim dt = DA_HR.Employees(branchId, False, False)
        Dim r As New A4Report With {.Key = "HR_EMPLOYEES", .Title = UiText.T("قائمة الموظفين"), .Landscape = True}
        ' The first argument of each AddColumn must name a column of the DataTable that DA_HR
        ' returns. Columns appear in the order they are added.
        r.AddColumn("Code", UiText.T("الرقم"), 0.8F, False, False, False, Nothing)
        r.AddColumn("Name", UiText.T("الاسم"), 2.6F, False, False, False, Nothing)
        r.AddColumn("Department", UiText.T("القسم"), 1.6F, False, False, False, Nothing)
        r.AddColumn("JobTitle", UiText.T("المسمّى"), 1.6F, False, False, False, Nothing)
        r.AddColumn("Phone", UiText.T("الهاتف"), 1.3F, False, False, False, Nothing)
        r.AddColumn("HireDate", UiText.T("التعيين"), 1.1F, False, False, False, "yyyy-MM-dd")
        r.AddColumn("BasicSalary", UiText.T("الأساسي"), 1.2F, True, True, False, Nothing)
        r.AddColumn("Allowances", UiText.T("البدلات"), 1.1F, True, True, False, Nothing)
        r.AddColumn("StatusName", UiText.T("الحالة"), 1.2F, False, False, False, Nothing)
        ' Nothing as the title puts every employee row into one untitled block.
        r.AddBlock(Nothing, dt.Rows.Cast(Of DataRow)(), True)
        ' "#,0" groups thousands without decimals, so 1234 employees shows as "1,234".
        r.Notes.Add(UiText.T("عدد الموظفين: ") & dt.Rows.Count.ToString("#,0", Inv))
        Return r
    End Function

    '=============================== الحضور والانصراف ===============================
    Public Shared Function Attendance(fromDate As Date, toDate As Date, branchId As Integer) As A4Report
        ' Rows come back for the whole range and branch. They are split per employee below rather
        ' than filtered here.
        Dim dt = DA_HR.AttendanceReport(fromDate, toDate, branchId)
        Dim r As New A4Report With {.Key = "HR_ATTENDANCE",
                                    .Title = UiText.T("تقرير الحضور والانصراف"),
                                    .Subtitle = Period(fromDate, toDate)}
        r.AddColumn("WorkDate", UiText.T("اليوم"), 1.2F, False, False, False, "yyyy-MM-dd")
        r.AddColumn("CheckIn", UiText.T("الدخول"), 0.9F, False, False, False, Nothing)
        r.AddColumn("CheckOut", UiText.T("الخروج"), 0.9F, False, False, False, Nothing)
        r.AddColumn("Absent", UiText.T("غياب"), 0.8F, False, False, False, Nothing)
        r.AddColumn("LateMinutes", UiText.T("تأخير (د)"), 0.9F, False, True, True, "#,0")
        r.AddColumn("OvertimeMinutes", UiText.T("إضافي (د)"), 0.9F, False, True, True, "#,0")
        r.AddColumn("Manual", UiText.T("يدوي"), 0.7F, False, False, False, Nothing)
        ' إجماليات لكل موظف
        For Each g In dt.Rows.Cast(Of DataRow)().GroupBy(Function(x As DataRow) Convert.ToString(x("Code")) & " — " & Convert.ToString(x("Name")))
            r.AddBlock(g.Key, g, True)
        Next
        ' Report-level grand totals are switched off after the blocks are added, leaving only
        ' per-employee output.
        r.GrandTotals = False
        Return r
    End Function

    '=============================== الإجازات ===============================
    Public Shared Function Leaves(year As Integer) As A4Report
        ' Only the year is chosen by the caller; the other two arguments are fixed at -1.
        Dim dt = DA_HR.LeaveRequests(year, -1, -1)
        Dim r As New A4Report With {.Key = "HR_LEAVES",
                                    .Title = UiText.T("تقرير الإجازات"),
                                    .Subtitle = UiText.T("سنة ") & A4Document.Ltr(year.ToString(Inv))}
        r.AddColumn("Code", UiText.T("الرقم"), 0.8F, False, False, False, Nothing)
        r.AddColumn("Name", UiText.T("الموظف"), 2.2F, False, False, False, Nothing)
        r.AddColumn("LeaveType", UiText.T("النوع"), 1.3F, False, False, False, Nothing)
        r.AddColumn("FromDate", UiText.T("من"), 1.1F, False, False, False, "yyyy-MM-dd")
        r.AddColumn("ToDate", UiText.T("إلى"), 1.1F, False, False, False, "yyyy-MM-dd")
        ' "0.#" shows at most one decimal: 2.5 days prints "2.5" and 3 prints "3".
        r.AddColumn("Days", UiText.T("الأيام"), 0.8F, False, True, False, "0.#")
        r.AddColumn("StatusName", UiText.T("الحالة"), 1.1F, False, False, False, Nothing)
        r.AddColumn("Reason", UiText.T("السبب"), 2.0F, False, False, False, Nothing)
        r.AddBlock(Nothing, dt.Rows.Cast(Of DataRow)(), True)
        Return r
    End Function

    '=============================== السلف والقروض ===============================
    Public Shared Function Advances(Optional branchId As Integer = -1) As A4Report
        ' The optional branchId default of -1 is passed through to DA_HR unchanged.
        Dim dt = DA_HR.Advances(False, branchId)
        Dim r As New A4Report With {.Key = "HR_ADVANCES",
                                    .Title = UiText.T("تقرير السلف والقروض"),
                                    .Landscape = True}
        r.AddColumn("Code", UiText.T("الرقم"), 0.8F, False, False, False, Nothing)
        r.AddColumn("Name", UiText.T("الموظف"), 2.2F, False, False, False, Nothing)
        r.AddColumn("AdvanceDate", UiText.T("التاريخ"), 1.1F, False, False, False, "yyyy-MM-dd")
        r.AddColumn("Amount", UiText.T("المبلغ"), 1.2F, True, True, False, Nothing)
        r.AddColumn("Installments", UiText.T("الأقساط"), 0.8F, False, False, False, Nothing)
        r.AddColumn("InstallmentAmount", UiText.T("القسط"), 1.1F, True, False, False, Nothing)
        r.AddColumn("Paid", UiText.T("المسدَّد"), 1.2F, True, True, False, Nothing)
        r.AddColumn("Remaining", UiText.T("المتبقّي"), 1.2F, True, True, False, Nothing)
        r.AddColumn("StatusName", UiText.T("الحالة"), 1.0F, False, False, False, Nothing)
        r.AddColumn("Posted", UiText.T("القيد"), 0.9F, False, False, False, Nothing)
        r.AddBlock(Nothing, dt.Rows.Cast(Of DataRow)(), True)
        Return r
    End Function

    ''' <summary>إجماليات السلف والقروض لكل موظف — المبلغ الأصلي والمدفوع والمتبقي.</summary>
    Public Shared Function AdvancesSummary(branchId As Integer) As A4Report
        Dim dt = DA_HR.AdvancesSummary(branchId)
        Dim r As New A4Report With {.Key = "HR_ADVANCES_SUMMARY",
                                    .Title = UiText.T("إجمالي السلف والقروض")}
        r.AddColumn("Code", UiText.T("الرقم"), 0.8F, False, False, False, Nothing)
        r.AddColumn("Name", UiText.T("الموظف"), 2.4F, False, False, False, Nothing)
        r.AddColumn("Advances", UiText.T("عدد السلف"), 0.9F, False, False, False, Nothing)
        r.AddColumn("Amount", UiText.T("المبلغ الأصلي"), 1.3F, True, True, False, Nothing)
        r.AddColumn("Paid", UiText.T("المسدَّد"), 1.3F, True, True, False, Nothing)
        r.AddColumn("Remaining", UiText.T("المتبقّي"), 1.3F, True, True, False, Nothing)
        ' "yyyy-MM" prints only the month of the next due date, for example "2024-07".
        r.AddColumn("NextDue", UiText.T("القسط القادم"), 1.1F, False, False, False, "yyyy-MM")
        r.AddBlock(Nothing, dt.Rows.Cast(Of DataRow)(), True)
        Return r
    End Function

    ''' <summary>كشف حركة سلف/قروض موظف واحد — السلفة الأصلية ثم كل قسط أو سداد (مدين/دائن) مع الرصيد.</summary>
    Public Shared Function AdvanceStatement(employeeId As Integer, employeeName As String) As A4Report
        ' Rows are printed in the order DA_HR returns them. The Balance column is read from the
        ' data and is not recalculated here.
        Dim dt = DA_HR.AdvanceStatement(employeeId)
        Dim r As New A4Report With {.Key = "HR_ADVANCE_STATEMENT",
                                    .Title = UiText.T("كشف سلف وقروض"),
                                    .Subtitle = UiText.T("الموظف: ") & employeeName}
        r.AddColumn("MoveDate", UiText.T("التاريخ"), 1.1F, False, False, False, "yyyy-MM-dd")
        r.AddColumn("AdvanceID", UiText.T("السلفة"), 0.7F, False, False, False, Nothing)
        r.AddColumn("Kind", UiText.T("الحركة"), 1.4F, False, False, False, Nothing)
        r.AddColumn("Detail", UiText.T("البيان"), 2.0F, False, False, False, Nothing)
        r.AddColumn("Debit", UiText.T("مدين"), 1.1F, True, True, False, Nothing)
        r.AddColumn("Credit", UiText.T("دائن"), 1.1F, True, True, False, Nothing)
        r.AddColumn("Balance", UiText.T("الرصيد"), 1.2F, True, False, False, Nothing)
        r.AddBlock(Nothing, dt.Rows.Cast(Of DataRow)(), True)
        Return r
    End Function

    '=============================== ملخّص الرواتب ===============================
    ''' <summary>يبني كشف ملخّص الرواتب الشهرية ضمن أعمدة ثابتة.</summary>
    Public Shared Function PayrollSummary(year As Integer, month As Integer,
                                          lines As DataTable, status As String) As A4Report
        ' For March 2024 the subtitle reads the month title, then "   ·   " and the caller's
        ' status text, for example "… 03/2024   ·   <status>".
        Dim r As New A4Report With {.Key = "HR_PAYROLL",
                                    .Title = UiText.T("ملخّص الرواتب"),
                                    .Subtitle = MonthTitle(year, month) & "   ·   " & status,
                                    .Landscape = True}
        r.AddColumn("Name", UiText.T("الموظف"), 2.2F, False, False, False, Nothing)
        r.AddColumn("Basic", UiText.T("الأساسي"), 1.1F, True, True, False, Nothing)
        r.AddColumn("Allowances", UiText.T("البدلات"), 1.0F, True, True, True, Nothing)
        r.AddColumn("OvertimeAmount", UiText.T("الإضافي"), 1.0F, True, True, True, Nothing)
        r.AddColumn("Deductions", UiText.T("الاستقطاعات"), 1.0F, True, True, True, Nothing)
        r.AddColumn("AbsenceAmount", UiText.T("الغياب"), 1.0F, True, True, True, Nothing)
        r.AddColumn("UnpaidLeaveAmount", UiText.T("إجازة بلا راتب"), 1.1F, True, True, True, Nothing)
        r.AddColumn("AdvanceInstallment", UiText.T("أقساط السلف"), 1.1F, True, True, True, Nothing)
        ' Only SsEmployee is checked, but both social-security columns are added. A table with
        ' SsEmployee is therefore expected to carry SsCompany too.
        If lines.Columns.Contains("SsEmployee") Then
            r.AddColumn("SsEmployee", UiText.T("ضمان الموظف"), 1.0F, True, True, True, Nothing)
            r.AddColumn("SsCompany", UiText.T("ضمان الشركة"), 1.0F, True, True, True, Nothing)
        End If
        r.AddColumn("Net", UiText.T("الصافي"), 1.2F, True, True, False, Nothing)
        ' Rows stay in the order of the caller's DataTable. Every column named above must exist in
        ' it.
        r.AddBlock(Nothing, lines.Rows.Cast(Of DataRow)(), True)
        r.Notes.Add(UiText.T("عدد الموظفين: ") & lines.Rows.Count.ToString("#,0", Inv))
        Return r
    End Function

    '=============================== قسائم الرواتب ===============================
    ''' <summary>يبني مستنداً واحداً بقسيمة راتب فردية لكل موظف.</summary>
    Public Shared Function PayrollSlips(year As Integer, month As Integer,
                                        lines As IEnumerable(Of DataRow)) As A4Report
        ' Grand totals are disabled because each block is one employee's slip, and summing across
        ' slips would mix employees.
        Dim r As New A4Report With {.Key = "HR_PAYSLIP",
                                    .Title = UiText.T("قسيمة راتب"),
                                    .Subtitle = MonthTitle(year, month),
                                    .GrandTotals = False}
        r.AddColumn("Item", UiText.T("البند"), 3.0F, False, False, False, Nothing)
        r.AddColumn("Detail", UiText.T("التفصيل"), 1.6F, False, False, False, Nothing)
        r.AddColumn("Earn", UiText.T("استحقاق"), 1.4F, True, True, True, Nothing)
        r.AddColumn("Deduct", UiText.T("اقتطاع"), 1.4F, True, True, True, Nothing)
        ' القسيمة تعرض بنود الاستحقاق والاقتطاع في جدول مستقل.
        Dim lineTable As DataTable = New DataTable()
        lineTable.Columns.Add("Item", GetType(String))
        lineTable.Columns.Add("Detail", GetType(String))
        lineTable.Columns.Add("Earn", GetType(Decimal))
        lineTable.Columns.Add("Deduct", GetType(Decimal))
        For Each row As DataRow In lines
            ' A new list is made on each pass, and the lambda below captures it. Lines therefore
            ' go only into the current employee's block, while lineTable keeps rows for every
            ' employee.
            Dim block As List(Of DataRow) = New List(Of DataRow)()
            Dim add As Action(Of String, String, Decimal, Decimal) =
                Sub(item As String, detail As String, earn As Decimal, deduct As Decimal)
                    Dim x As DataRow = lineTable.NewRow()
                    x("Item") = item
                    x("Detail") = detail
                    x("Earn") = earn
                    x("Deduct") = deduct
                    lineTable.Rows.Add(x)
                    block.Add(x)
                End Sub
            ' Missing or DBNull amounts become 0 through Dec, so a slip still prints every fixed
            ' line, with zeros where data is absent.
            add(UiText.T("الراتب الأساسي"), "", Dec(row("Basic")), 0D)
            add(UiText.T("البدلات"), "", Dec(row("Allowances")), 0D)
            ' Overtime hours use "0.##", so 2.5 hours prints "2.5" and 2 prints "2", followed by
            ' the translated hours suffix.
            add(UiText.T("العمل الإضافي"), Dec(row("OvertimeHours")).ToString("0.##", Inv) & UiText.T(" ساعة"), Dec(row("OvertimeAmount")), 0D)
            add(UiText.T("الاستقطاعات الثابتة"), "", 0D, Dec(row("Deductions")))
            add(UiText.T("الغياب"), Dec(row("AbsenceDays")).ToString("0.#", Inv) & UiText.T(" يوم"), 0D, Dec(row("AbsenceAmount")))
            add(UiText.T("إجازة بدون راتب"), Dec(row("UnpaidLeaveDays")).ToString("0.#", Inv) & UiText.T(" يوم"), 0D, Dec(row("UnpaidLeaveAmount")))
            add(UiText.T("قسط السلفة"), "", 0D, Dec(row("AdvanceInstallment")))
            ' Social-security lines appear only when the column exists and at least one share is
            ' non-zero. The company share goes in Detail with 0 in both Earn and Deduct, so it is
            ' shown without changing either column.
            If row.Table.Columns.Contains("SsEmployee") AndAlso (Dec(row("SsEmployee")) <> 0D OrElse Dec(row("SsCompany")) <> 0D) Then
                add(UiText.T("الضمان الاجتماعي — حصة الموظف"), UiText.T("الخاضع ") & Dec(row("SsWage")).ToString("N3", Inv), 0D, Dec(row("SsEmployee")))
                add(UiText.T("الضمان الاجتماعي — حصة الشركة (لا تُقتطع)"), Dec(row("SsCompany")).ToString("N3", Inv), 0D, 0D)
            End If
            ' The block title combines code, name and Net formatted "N3". For example, 1234.5
            ' becomes "1,234.500". Net is read from the row, not summed from the lines above.
            r.AddBlock(Convert.ToString(row("Code")) & " — " & Convert.ToString(row("Name")) & UiText.T("   ·   الصافي: ") & A4Document.Ltr(Dec(row("Net")).ToString("N3", Inv)), block, True)
        Next
        Return r
    End Function

    ''' <summary>
    ''' Treats Nothing and DBNull as zero; any other value is converted with the invariant culture.
    ''' For example, the string "1.5" gives 1.5, while non-numeric text makes Convert.ToDecimal
    ''' throw.
    ''' </summary>
    Private Shared Function Dec(v As Object) As Decimal
        If v Is Nothing OrElse IsDBNull(v) Then Return 0D
        Return Convert.ToDecimal(v, Inv)
    End Function
End Class
