' Builds the payment-method parts of the sales report form: one grid column per payment method, a
' strip of per-method totals under the totals box, a rebuilt net-cash figure, and a dialog
' breaking down the beginning cash. AddMethodColumns fills _methodColumns, which maps a column
' name ("PM_" plus the method ID) to its display name, and adds matching decimal columns to the
' report table. StyleMethodColumns, MethodTotals and ShowNetCash all read that map, so
' AddMethodColumns must run on the same table first or they find no methods. The strip and the
' by-method label are created once and reused, while the strip's chips are rebuilt on each call.
' AddMethodColumns, StyleMethodColumns, ShowPaymentsByMethod, ShowNetCash and CloseCashTotal catch
' their own exceptions, log them through Log_Error, and then end quietly or return False or zero.
Imports SELNOLOR
Imports DA_POS

Partial Public Class Frm_SalesRep
    Inherits Frm_Design

#Region "Piggy-back hooks"

    ' Method name per payments column, refilled each run.


#End Region

#Region "The method strip - beneath the totals, never in the middle of them"

    ''' <summary>
    ''' Creates the strip panel once and returns the same panel on later calls. It starts hidden,
    ''' and only ShowMethodStrip shows it. Its flow direction follows the UI language, so chips
    ''' start from the left in English and from the right edge otherwise.
    ''' </summary>
    Private Function MethodStrip() As FlowLayoutPanel

        If _methodStrip IsNot Nothing Then Return _methodStrip

        _methodStrip = New FlowLayoutPanel With {
            .Name = "pnl_MethodStrip",
            .Dock = DockStyle.Bottom,
            .Height = MethodStripHeight,
            .WrapContents = False,
            .AutoScroll = False,
            .BackColor = Color.Transparent,
            .RightToLeft = RightToLeft.No,
            .FlowDirection = If(PublicVariables.LanguageID = Languages.English,
                                FlowDirection.LeftToRight,        ' read left to right
                                FlowDirection.RightToLeft),       ' read from the right edge
            .Padding = New Padding(2, 3, 2, 0),
            .Visible = False}

        ' GroupBox2 carries the totals, so the strip goes there when it exists.
        Dim host As Control = If(GroupBox2, gv_data.Parent)
        ' If(GroupBox2, gv_data.Parent) takes the first value that is not Nothing, so the strip
        ' falls back to the grid's container when there is no totals box.
        host.Controls.Add(_methodStrip)

        Return _methodStrip
    End Function

    ''' <summary>
    ''' Builds one chip label. A strong chip (the grand total) gets a larger bold font and accent
    ''' colours, while a plain chip gets the regular surface look.
    ''' </summary>
    Private Function MethodChip(text As String, strong As Boolean) As Label
        Return New Label With {
            .Text = text,
            .AutoSize = True,
            .Margin = New Padding(4, 0, 4, 0),
            .Padding = New Padding(8, 5, 8, 5),
            .Font = ModernTheme.GetFont(If(strong, 10.0F, 9.5F), If(strong, FontStyle.Bold, FontStyle.Regular)),
            .ForeColor = If(strong, ModernTheme.Accent, ModernTheme.TextPrimary),
            .BackColor = If(strong, ModernTheme.AccentSoft, ModernTheme.Surface)}
    End Function

    ''' <summary>
    ''' Does nothing until MethodStrip has created the panel. When the strip sits inside GroupBox2,
    ''' the box height is recalculated from TotalsHeight each time rather than adjusted, so calling
    ''' this twice with the same flag never grows the box twice.
    ''' </summary>
    Private Sub ShowMethodStrip(show As Boolean)
        If _methodStrip Is Nothing Then Return
        _methodStrip.Visible = show

        ' The strip grows the box it stands in.
        If GroupBox2 IsNot Nothing AndAlso _methodStrip.Parent Is GroupBox2 Then
            ' For example, showing the strip sets the box to TotalsHeight plus MethodStripHeight,
            ' and hiding it drops the box back to TotalsHeight.
            GroupBox2.Height = TotalsHeight + If(show, MethodStripHeight, 0)
        End If
    End Sub

    ''' <summary>
    ''' Picks the English text only when the UI language is English. Every other language gets the
    ''' Arabic text.
    ''' </summary>
    Private Shared Function Says(arabic As String, english As String) As String
        Return If(PublicVariables.LanguageID = Languages.English, english, arabic)
    End Function

#End Region

#Region "The register - each payment method gets its own column"

    ''' <summary>
    ''' Clearing the map first means an early return leaves no stale method columns for the later
    ''' styling and totals steps.
    ''' </summary>
    Private Sub AddMethodColumns(dt As DataTable, filter As BR_MasterInvoice)

        _methodColumns.Clear()

        Try

            ' Both key columns are needed to match payment legs to report rows. Without them the
            ' table is left unchanged and the map stays empty.
            If dt Is Nothing OrElse Not dt.Columns.Contains("InvoiceID") OrElse
               Not dt.Columns.Contains("BranchID") Then Return

            ' Each leg row holds an InvoiceID, BranchID, MethodID, Amount and the method names,
            ' for the same date range, branch, user and point as the report.
            Dim legs As DataTable = DA_PaymentMethods.ByInvoice(filter.FromDate, filter.ToDate,
                ToInt(filter.BranchID, -1), ToInt(filter.UserID, -1), ToInt(filter.PointNo, -1))

            If legs.Rows.Count = 0 Then Return

            ' One column for each method that actually collected something.

            Dim seen As New List(Of Integer)
            ' Several legs can share one method, so the seen list ensures each method gets a
            ' single column and a single map entry.
            For Each r As DataRow In legs.Rows
                Dim mid As Integer = Convert.ToInt32(r("MethodID"))
                If seen.Contains(mid) Then Continue For
                seen.Add(mid)

                ' A column name such as "PM_7" encodes the method ID. MethodTotals and ShowNetCash
                ' later recover the ID with Substring(3).
                Dim col As String = "PM_" & mid
                _methodColumns(col) = If(PublicVariables.LanguageID = Languages.English AndAlso Not IsDBNull(r("NameEn")),
                                         Convert.ToString(r("NameEn")), Convert.ToString(r("NameAr")))

                ' An existing column is reused rather than added twice when the same table is
                ' processed again.
                If Not dt.Columns.Contains(col) Then dt.Columns.Add(col, GetType(Decimal)).DefaultValue = 0D
            Next

            ' The key joins invoice and branch, for example "1045/2", because an invoice number
            ' alone can repeat across branches. Only the first row for each key is kept as the
            ' target.
            Dim byInvoice As New Dictionary(Of String, DataRow)
            For Each row As DataRow In dt.Rows
                Dim key As String = Convert.ToString(row("InvoiceID")) & "/" & Convert.ToString(row("BranchID"))
                If Not byInvoice.ContainsKey(key) Then byInvoice(key) = row

                For Each col As String In _methodColumns.Keys
                    ' Any DBNull left in a method cell is set to 0, so later sums and N3
                    ' formatting always see a number.
                    If IsDBNull(row(col)) Then row(col) = 0D
                Next
            Next

            For Each g As DataRow In legs.Rows
                Dim key As String = Convert.ToString(g("InvoiceID")) & "/" & Convert.ToString(g("BranchID"))
                Dim row As DataRow = Nothing
                ' Legs whose invoice is not in the report table are skipped. Each matched leg
                ' writes its amount into that invoice's column for its method.
                If byInvoice.TryGetValue(key, row) Then row("PM_" & Convert.ToString(g("MethodID"))) = Convert.ToDecimal(g("Amount"))
            Next

            ' Marks all these filled-in values as unchanged, so the extra columns do not show up
            ' as pending edits on the rows.
            dt.AcceptChanges()

        Catch ex As Exception
            Log_Error(Me.Name, "AddMethodColumns", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Works only on grid columns that exist, which requires the grid to be bound to the table
    ''' after AddMethodColumns added them. Each method column shows the method's name as its header
    ''' and three decimals.
    ''' </summary>
    Private Sub StyleMethodColumns()
        Try

            Dim hasMethods As Boolean = False
            For Each kv As KeyValuePair(Of String, String) In _methodColumns
                If Not gv_data.Columns.Contains(kv.Key) Then Continue For

                Dim col As DataGridViewColumn = gv_data.Columns(kv.Key)
                col.HeaderText = kv.Value       ' the method name, not the code
                col.DefaultCellStyle.Format = "N3"
                col.Visible = True
                hasMethods = True
            Next

            ' Once the methods have their own columns, the one cash/bank/credit
            ' rollup is just a repeat of them.

            For Each legacy As String In New String() {"Col_Cash", "Col_Visa", "Col_Credit"}
                If gv_data.Columns.Contains(legacy) Then
                    ' When at least one method column is shown, the rollup columns are hidden.
                    ' Otherwise they keep whatever visibility they already had, and they are never
                    ' forced visible here.
                    gv_data.Columns(legacy).Visible = Not hasMethods AndAlso gv_data.Columns(legacy).Visible
                End If
            Next
        Catch ex As Exception
            Log_Error(Me.Name, "StyleMethodColumns", ex)
        End Try

    End Sub

#End Region

#Region "Payments by method - where sales sits"

    ''' <summary>
    ''' A mix of cash, Mada and credit on one invoice sits under all three
    ''' columns at once; this strip adds it up once, per method.
    ''' </summary>
    Private Sub ShowPaymentsByMethod(dt As DataTable, salesBills As Boolean)
        Try

            ' The label is created and attached once, then kept on later calls.
            If _byMethod Is Nothing Then
                _byMethod = New Label With {
                    .Name = "lbl_ByMethod",
                    .Dock = DockStyle.Bottom,
                    .Height = 30,
                    .AutoSize = False,
                    .TextAlign = ContentAlignment.MiddleRight,
                    .Padding = New Padding(10, 0, 10, 0),
                    .Font = ModernTheme.GetFont(10.5F, FontStyle.Bold),
                    .ForeColor = ModernTheme.TextPrimary,
                    .BackColor = ModernTheme.AccentSoft,
                    .RightToLeft = RightToLeft.Yes}
                If gv_data.Parent IsNot Nothing Then gv_data.Parent.Controls.Add(_byMethod)
            End If

            ' Only the sales-bills tab gets the strip.

            If Not salesBills Then
                ' On any other tab both the label and the strip are hidden, and ShowMethodStrip
                ' also shrinks the totals box back.
                _byMethod.Visible = False
                ShowMethodStrip(False)
                Return
            End If

            Dim totals As DataTable = MethodTotals(dt)

            Dim strip = MethodStrip()
            strip.SuspendLayout()
            ' The controls are copied to a list before removal, because removing from the live
            ' collection while enumerating it would break the loop. Each old chip is also disposed
            ' to free its handle.
            For Each old As Control In strip.Controls.Cast(Of Control).ToList
                strip.Controls.Remove(old)
                old.Dispose()
            Next

            Dim grand As Decimal = 0D
            For Each r As DataRow In totals.Rows
                Dim name As String = If(PublicVariables.LanguageID = Languages.English AndAlso Not IsDBNull(r("NameEn")),
                                        Convert.ToString(r("NameEn")), Convert.ToString(r("NameAr")))
                ' Chip text reads as name, invoice count and amount. For example, a method with 3
                ' invoices totalling 150 shows "Cash (3)  150.000".
                strip.Controls.Add(
                    MethodChip(name & " (" & Convert.ToInt32(r("Invoices")) & ")  " &
                               Convert.ToDecimal(r("Amount")).ToString("N3"), False))
                grand += Convert.ToDecimal(r("Amount"))
            Next

            ' The grand-total chip appears only when some method has a nonzero total. The strip
            ' itself is shown only in that case too.
            If totals.Rows.Count > 0 Then
                strip.Controls.Add(MethodChip(Says("الإجمالي العام  ", "Grand total  ") & grand.ToString("N3"), True))
            End If

            strip.ResumeLayout(True)
            ShowMethodStrip(totals.Rows.Count > 0)

            _byMethod.Visible = False
        Catch ex As Exception
            Log_Error(Me.Name, "ShowPaymentsByMethod", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Returns a fresh table with one row per method column that holds at least one nonzero amount.
    ''' With no input table, the result is empty but keeps its schema.
    ''' </summary>
    Private Function MethodTotals(dt As DataTable) As DataTable
        Dim totals As New DataTable
        totals.Columns.Add("MethodID", GetType(Integer))
        totals.Columns.Add("NameAr", GetType(String))
        totals.Columns.Add("NameEn", GetType(String))
        totals.Columns.Add("Amount", GetType(Decimal))
        totals.Columns.Add("Invoices", GetType(Integer))

        If dt Is Nothing Then Return totals

        For Each col As KeyValuePair(Of String, String) In _methodColumns
            If Not dt.Columns.Contains(col.Key) Then Continue For

            Dim amount As Decimal = 0D
            Dim invoices As Integer = 0
            For Each row As DataRow In dt.Rows
                ' Deleted rows are skipped because their values cannot be read in the current
                ' version.
                If row.RowState = DataRowState.Deleted OrElse IsDBNull(row(col.Key)) Then Continue For

                Dim v As Decimal = Convert.ToDecimal(row(col.Key))
                ' Zero cells do not count as invoices. For example, cell values 10, 0 and 5 give
                ' an Amount of 15 across 2 invoices.
                If v = 0 Then Continue For

                amount += v
                invoices += 1
            Next

            ' The method ID comes from the column name, so "PM_12" becomes 12. Both name columns
            ' get the already-chosen display name from the map.
            If invoices > 0 Then totals.Rows.Add(CInt(col.Key.Substring(3)), col.Value, col.Value, amount, invoices)
        Next

        Return totals
    End Function

#End Region

#Region "Net cash - rebuilt honestly"

    ''' <summary>
    ''' What money, not what was printed, sits in the box:
    ''' the cash that was actually sold for, and the real receipt and payment
    ''' vouchers reconcile into the box as they move it.
    ''' Returns False when the ledger has no cash box, and the old figure then
    ''' stays untouched.
    ''' </summary>
    Private Function ShowNetCash(f As BR_MasterInvoice, dt As DataTable) As Boolean
        Try


            ' The first row of the cash-box result supplies the Receipts, Payments, Expenses and
            ' CashReturns totals used below.
            Dim cb As DataTable = DA_MasterInvoice.CashBox(f)

            If cb Is Nothing OrElse cb.Rows.Count = 0 Then Return False

            ' Which methods ACTUALLY put money in the box.

            Dim cashIDs As New HashSet(Of Integer)
            ' Methods flagged IsCash decide which method columns count as cash in the drawer.
            Dim methods As DataTable = DA_PaymentMethods.List(False)
            If methods IsNot Nothing AndAlso methods.Columns.Contains("IsCash") Then
                For Each r As DataRow In methods.Rows
                    If Not IsDBNull(r("IsCash")) AndAlso Convert.ToBoolean(r("IsCash")) Then cashIDs.Add(Convert.ToInt32(r("ID")))
                Next
            End If
            ' When no method is flagged, the set falls back to method ID 1 alone.
            If cashIDs.Count = 0 Then cashIDs.Add(1)

            ' Cash sold.

            Dim saleCash As Decimal = 0D
            ' A SaleCash column from the data takes priority, and all its non-deleted rows are
            ' summed as they stand.
            If dt IsNot Nothing AndAlso dt.Columns.Contains("SaleCash") Then
                For Each r As DataRow In dt.Rows
                    If r.RowState = DataRowState.Deleted Then Continue For
                    saleCash += Dec(r, "SaleCash")
                Next
            ElseIf dt IsNot Nothing Then
                ' No SaleCash column came out: the method columns, or the classic net sale by payment type.
                Dim hasType As Boolean = dt.Columns.Contains("InvoiceType")
                For Each r As DataRow In dt.Rows
                    If r.RowState = DataRowState.Deleted Then Continue For
                    ' Rows whose InvoiceType is not 1 are left out. A missing or unreadable type
                    ' is treated as 1.
                    If hasType AndAlso ToInt(r("InvoiceType"), 1) <> 1 Then Continue For

                    If _methodColumns.Count > 0 Then
                        For Each col As String In _methodColumns.Keys
                            ' Only method columns whose ID is in the cash set are added. For
                            ' example, with cash IDs {1}, an invoice showing PM_1 = 40 and PM_3 =
                            ' 60 adds 40.
                            If Not cashIDs.Contains(CInt(col.Substring(3))) OrElse IsDBNull(r(col)) Then Continue For
                            saleCash += Convert.ToDecimal(r(col))
                        Next
                    Else
                        Dim total As Decimal = Dec(r, "TotalValue")
                        ' PayTypeID 1 counts the whole total. PayTypeID 4 counts what is left
                        ' after the Visa and Credit parts, so a total of 100 with Visa 30 and
                        ' Credit 20 adds 50. Any other type adds nothing.
                        Select Case ToInt(r("PayTypeID"), 1)
                            Case 1 : saleCash += total
                            Case 4 : saleCash += total - Dec(r, "Visa") - Dec(r, "Credit")
                        End Select
                    End If
                Next
            End If

            ' The cash box, movement by movement.

            Dim b As DataRow = cb.Rows(0)
            Dim receipts As Decimal = Convert.ToDecimal(b("Receipts"))
            Dim payments As Decimal = Convert.ToDecimal(b("Payments"))
            Dim expenses As Decimal = Convert.ToDecimal(b("Expenses"))
            Dim returns As Decimal = Convert.ToDecimal(b("CashReturns"))

            Dim begin As Decimal = LabelDec(lbl_BeginCash)
            ' For example, begin 100, cash sales 500, returns 20, receipts 50, expenses 30 and
            ' payments 40 give a net of 560.000.
            Dim net As Decimal = begin + saleCash - returns + receipts - expenses - payments

            lbl_Total.Text = net.ToString("N3")
            lbl_TotalExpenses.Text = expenses.ToString("N3")

            If RB_SalesBills.Checked Then
                ' Profit is recalculated only on the sales-bills tab, now using the cash-box
                ' expenses: invoices minus returned invoices, minus expenses, minus cost.
                lbl_Profit.Text = (LabelDec(lbl_TotalInv) - LabelDec(lbl_TotalRetInv) -
                                   expenses - LabelDec(lbl_TotalCost)).ToString("N3")
            End If

            If _actionTips IsNot Nothing Then
                ' The tooltip shows the same steps as the net formula, line by line, so the figure
                ' can be checked by hand.
                _actionTips.SetToolTip(lbl_Total,
                    UiText.T("بداية الصندوق") & "  " & begin.ToString("N3") & vbCrLf &
                    "+ " & UiText.T("مبيعات نقدية") & "  " & saleCash.ToString("N3") & vbCrLf &
                    "− " & UiText.T("مرتجعات نقدية") & "  " & returns.ToString("N3") & vbCrLf &
                    "+ " & UiText.T("سندات قبض") & "  " & receipts.ToString("N3") & vbCrLf &
                    "− " & UiText.T("المصاريف") & "  " & expenses.ToString("N3") & vbCrLf &
                    "− " & UiText.T("سندات صرف") & "  " & payments.ToString("N3") & vbCrLf &
                    "= " & UiText.T("صافي الصندوق") & "  " & net.ToString("N3"))
            End If

            Return True

        Catch ex As Exception
            Log_Error(Me.Name, "ShowNetCash", ex)
            Return False
        End Try
    End Function

#End Region

#Region "Beginning cash - open the book"

    ''' <summary>
    ''' Does nothing when there are no beginning-cash rows. It assumes rows arrive grouped by
    ''' branch, because a subtotal is emitted each time the branch name changes.
    ''' </summary>
    Private Sub ShowBeginCashDetail()
        If _beginCashRows Is Nothing OrElse _beginCashRows.Rows.Count = 0 Then Return

        Dim items As New List(Of String())
        Dim branchSum As Decimal = 0D, grand As Decimal = 0D, last As String = Nothing

        For Each r As DataRow In _beginCashRows.Rows
            Dim b As String = Convert.ToString(r("Branch"))

            ' For example, branches A, A, B produce A, A, a subtotal for A, B, a subtotal for B,
            ' and then the grand total.
            If last IsNot Nothing AndAlso b <> last Then
                items.Add({UiText.T("مجموع ") & last, "", "", "", branchSum.ToString("N3"), ""})
                branchSum = 0D
            End If
            last = b

            Dim v As Decimal = Convert.ToDecimal(r("Value"))
            branchSum += v
            grand += v
            items.Add({b, Convert.ToString(r("Point")), Convert.ToString(r("User")),
                       Convert.ToString(r("Start")), v.ToString("N3"), Convert.ToString(r("State"))})
        Next
        ' Closes the last branch's group, which the loop never reaches a change for.
        If last IsNot Nothing Then items.Add({UiText.T("مجموع ") & last, "", "", "", branchSum.ToString("N3"), ""})
        items.Add({UiText.T("الإجمالي"), "", "", "", grand.ToString("N3"), ""})

        Using dlg As New Form With {
            .Text = UiText.T("تفصيل بداية الصندوق"),
            .StartPosition = FormStartPosition.CenterParent,
            .Size = New Size(820, 460),
            .Font = ModernTheme.BodyFont,
            .BackColor = ModernTheme.Canvas,
            .RightToLeft = Me.RightToLeft,
            .RightToLeftLayout = Me.RightToLeftLayout,
            .MinimizeBox = False}

            Dim grid As New DataGridView With {
                .Dock = DockStyle.Fill,
                .ReadOnly = True,
                .AllowUserToAddRows = False,
                .RowHeadersVisible = False,
                .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill,
                .BackgroundColor = ModernTheme.Surface,
                .BorderStyle = BorderStyle.None,
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect}
            For Each h As String In New String() {"الفرع", "النقطة", "المستخدم", "بداية الوردية", "القيمة", "الحالة"}
                grid.Columns.Add("c" & grid.Columns.Count, UiText.T(h))
            Next
            For Each it As String() In items
                Dim i As Integer = grid.Rows.Add(CType(it, Object()))
                ' Subtotal and total rows leave the second cell empty, and that empty cell is what
                ' marks them for bold.
                If it(1) = "" Then
                    grid.Rows(i).DefaultCellStyle.Font = New Font(ModernTheme.BodyFont, FontStyle.Bold)
                End If
            Next
            dlg.Controls.Add(grid)
            ' The dialog is shown modally over this form, and Using disposes it once it closes.
            ScreenChrome.AddExitButton(dlg, Nothing)

            dlg.ShowDialog(Me)
        End Using
    End Sub

    Private Sub lbl_BeginCash_Click(sender As Object, e As EventArgs) Handles lbl_BeginCash.Click
        ShowBeginCashDetail()
    End Sub

    ''' <summary>
    ''' Sums CashValue over close-cash rows that pass the user list, branch list and document-scope
    ''' checks. It returns 0 on any error.
    ''' </summary>
    Private Function CloseCashTotal(filter As BR_MasterInvoice) As Decimal
        Try


            Dim raw As DataTable = DA_MasterInvoice.GetCloseCashRows(filter.FromDate, filter.ToDate,
                ToInt(filter.PointNo, -1), ToInt(filter.UserID, -1), ToInt(filter.BranchID, -1))

            ' A missing list becomes an empty string. In VB, comparing Nothing with "" as a string
            ' is equal, so an empty or missing list turns that filter off.
            Dim usersList() As String = (If(filter.UsersList, "")).Split(","c)
            Dim branchesList() As String = (If(filter.BranchesList, "")).Split(","c)

            Dim total As Decimal = 0D
            For Each r As DataRow In raw.Rows
                ' For example, with UsersList "3,7", a row for user 5 is skipped. The match is on
                ' exact text, so a list entry with spaces, such as "3, 7", would not match user 7.
                If filter.UsersList <> "" AndAlso Not usersList.Contains(Convert.ToString(r("UserID"))) Then Continue For
                Dim bid As Integer = ToInt(r("BranchID"), 0)
                If filter.BranchesList <> "" AndAlso Not branchesList.Contains(bid.ToString()) Then Continue For
                ' PERMISSIONS: a sheet that would not be visible in this branch
                ' does not count on this report either.
                If bid > 0 AndAlso (Not DocScope.CanAccess(bid) OrElse (DocScope.BranchFilter > 0 AndAlso bid <> DocScope.BranchFilter)) Then Continue For
                total += Convert.ToDecimal(r("CashValue"))
            Next
            Return total
        Catch ex As Exception
            Log_Error(Me.Name, "CloseCashTotal", ex)
            Return 0D
        End Try
    End Function

#End Region

End Class
