' Builds the opening-cash summary and the sales reports of the sales report form. ShowBeginCash
' reads shift openings, filters them, groups them by branch, then fills a label, a tooltip and the
' _beginCashRows table. Invoice selection in gv_data drives SearchDetails(InvoiceNo), which
' refills the line grid with profit figures. Each report handler fills a BR_MasterInvoice from the
' date pickers, time boxes and combos, then calls a DA_MasterInvoice query and names the returned
' tables. It binds the DataSet to a report object shown in Frm_Reports. TotalSales copies the
' summary labels' text into the report, so those labels must already hold their figures.
Imports SELNOLOR
Imports DA_POS
Imports System.Text

Partial Public Class Frm_SalesRep
    Inherits Frm_Design

    ''' <summary>
    ''' Loads opening-cash sessions for the filter's range, point, user and branch, where an
    ''' unparsable id becomes -1. It then drops rows in memory by the comma lists and DocScope. Sums
    ''' build up in consecutive runs of the same branch text, so rows must arrive ordered by branch.
    ''' For example, rows A, A, B with cash 10, 5 and 7 give groups A:15 and B:7, a total of 22 and
    ''' a shiftCount of 3.
    ''' </summary>
    Private Sub ShowBeginCash(filter As BR_MasterInvoice)
        Try
            Dim dt = DA_MasterInvoice.GetBeginCashSessions(filter.FromDate, filter.ToDate, PublicFunctions.ToInt(filter.PointNo, -1), PublicFunctions.ToInt(filter.UserID, -1), PublicFunctions.ToInt(filter.BranchID, -1))
            Dim totalOpening As Decimal = 0D
            Dim shiftCount As Integer = 0
            Dim lines As New StringBuilder()

            ' If(..., "") turns Nothing into an empty string, and the checks below skip filtering
            ' whenever the list is empty. Entries are matched as exact strings, so "3,5" keeps
            ' UserID 3 and 5.
            Dim userSet As String() = If(filter.UsersList, "").Split(","c)
            Dim branchSet As String() = If(filter.BranchesList, "").Split(","c)

            ' When BranchName is present, PointName is read as well; otherwise both fall back to
            ' "#id" text.
            Dim hasNames As Boolean = dt.Columns.Contains("BranchName")

            ' One row per kept session, with five text columns and a decimal Value, handed to
            ' _beginCashRows after the loop.
            Dim rows As New DataTable()
            For Each cn As String In New String() {"Branch", "Point", "User", "Start", "State"}
                rows.Columns.Add(cn, GetType(String))
            Next
            rows.Columns.Add("Value", GetType(Decimal))

            Dim groups As New List(Of KeyValuePair(Of String, Decimal))
            Dim currentGroup As String = Nothing
            Dim groupSum As Decimal = 0D

            For Each r As DataRow In dt.Rows
                If filter.UsersList <> "" AndAlso Not userSet.Contains(Convert.ToString(r("UserID"))) Then Continue For
                If filter.BranchesList <> "" AndAlso dt.Columns.Contains("BranchID") AndAlso Not branchSet.Contains(Convert.ToString(r("BranchID"))) Then Continue For

                ' Rows with no branch id, from a missing column or 0, bypass the scope check.
                ' Other rows are dropped when DocScope denies access or when a positive
                ' BranchFilter names another branch.
                Dim brId As Integer = If(dt.Columns.Contains("BranchID"), PublicFunctions.ToInt(r("BranchID"), 0), 0)
                If brId > 0 AndAlso (Not DocScope.CanAccess(brId) OrElse (DocScope.BranchFilter > 0 AndAlso brId <> DocScope.BranchFilter)) Then Continue For

                Dim cash As Decimal = Convert.ToDecimal(r("CashValue"))
                Dim branchText As String = If(hasNames, Convert.ToString(r("BranchName")), If(brId > 0, "#" & brId, "—"))
                Dim pointText As String = If(hasNames, Convert.ToString(r("PointName")), "#" & Convert.ToString(r("PointID")))

                ' A change of branch text closes the previous group. The first row only starts a
                ' group because currentGroup is still Nothing.
                If currentGroup IsNot Nothing AndAlso branchText <> currentGroup Then
                    groups.Add(New KeyValuePair(Of String, Decimal)(currentGroup, groupSum))
                    groupSum = 0D
                End If
                ' A branch header is added to the tooltip text each time the branch text changes,
                ' so a repeated branch that is not adjacent gets a second header.
                If branchText <> currentGroup Then lines.AppendLine("— " & branchText)

                currentGroup = branchText
                groupSum += cash
                totalOpening += cash
                shiftCount += 1

                ' A session counts as open while ClosedAt is DBNull. This picks the state text in
                ' the grid row and the open marker in the tooltip line.
                Dim isOpen = IsDBNull(r("ClosedAt"))
                ' UI always in the user's language (the stored DB strings are Arabic).
                rows.Rows.Add(branchText, pointText, Convert.ToString(r("UserName")),
                              CDate(r("OnDate")).ToString("yyyy-MM-dd HH:mm"), If(isOpen, UiText.T("مفتوحة"), UiText.T("مُقفلة")), cash)

                lines.AppendLine("   " & pointText & "  ·  " & Convert.ToString(r("UserName")) & "  ·  " & CDate(r("OnDate")).ToString("yyyy-MM-dd HH:mm") & "  ·  " & cash.ToString("N3") & If(isOpen, UiText.T("  (مفتوحة)"), ""))
            Next

            ' Flushes the last group, which the loop only closes on a branch change.
            If currentGroup IsNot Nothing Then groups.Add(New KeyValuePair(Of String, Decimal)(currentGroup, groupSum))

            _beginCashRows = rows

            lbl_BeginCash.Text = totalOpening.ToString("N3")
            ' The hand cursor is shown only when at least one shift was kept.
            lbl_BeginCash.Cursor = If(shiftCount > 0, Cursors.Hand, Cursors.Default)
            If _actionTips IsNot Nothing Then
                Dim hintSb As New StringBuilder()
                For Each g In groups
                    hintSb.AppendLine(g.Key & ": " & g.Value.ToString("N3"))
                Next
                ' With zero shifts, the tooltip shows only the no-data text. With more than one
                ' group, per-branch sums and the grand total come before the count and the full
                ' listing. A single group skips that per-branch block.
                _actionTips.SetToolTip(lbl_BeginCash, If(shiftCount = 0, UiText.T("لا بداية صندوق في الفترة"), If(groups.Count > 1, hintSb.ToString() & UiText.T("الإجمالي: ") & totalOpening.ToString("N3") & vbCrLf & vbCrLf, "") & UiText.T("بداية الصندوق لـ ") & shiftCount & UiText.T(" وردية — المجموع ") & totalOpening.ToString("N3") & vbCrLf & lines.ToString() & vbCrLf & UiText.T("انقر للتفصيل")))
            End If
        Catch ex As Exception
            ' On any failure, the code logs the error and shows only BeginCash from the first row
            ' of the GetCash query. The tooltip is left unchanged, and so is _beginCashRows when
            ' the failure came before it was set.
            PublicFunctions.Log_Error(Me.Text, "ShowBeginCash", ex)
            Dim dr As DataTable = (New DA_MasterInvoice()).GetCash(filter, "GetBeginCash")
            lbl_BeginCash.Text = Format(dr.Rows(0)("BeginCash"), "N3")
        End Try
    End Sub

    ''' <summary>
    ''' Sums TotalVoucher over the customer's receipt vouchers in the picked dates, then adds the
    ''' sum onto the current lbl_Total value. When no rows are found, the label is left as it was,
    ''' and each call adds again.
    ''' </summary>
    Public Sub SearchDetails()
        Dim obj_br_Vouchers As New BR_ReceiptVouchers()
        Dim obj_da_Vouchers As New DA_ReceiptVouchers()

        Try
            obj_br_Vouchers.CustomerID = Cmb_Customers.SelectedValue
            obj_br_Vouchers.FromDate = Dtp_FromDate.Value
            obj_br_Vouchers.ToDate = Dtp_ToDate.Value

            Dim dt As DataTable = obj_da_Vouchers.SelectAllReceiptByCustID(obj_br_Vouchers)

            If dt.Rows.Count > 0 Then

                lbl_Total.Text = lbl_Total.Text + Convert.ToDecimal(dt.Compute("SUM(TotalVoucher)", ""))

            End If

        Catch ex As Exception
            Call PublicFunctions.Log_Error(Me.Text, "Search", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Clicks that GridGuard does not treat as data rows are ignored. The clicked invoice's
    ''' Col_InvoiceID is sent to SearchDetails, or -1 when the grid is empty.
    ''' </summary>
    Private Sub gv_data_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles gv_data.CellClick
        If Not GridGuard.IsDataRow(sender, e) Then Exit Sub
        Try
            If gv_data.Rows.Count > 0 Then
                If (e.RowIndex <> -1) Then
                    SearchDetails(gv_data.Rows(e.RowIndex).Cells("Col_InvoiceID").Value)
                End If
            Else
                SearchDetails(-1)
            End If
        Catch ex As Exception
            Call PublicFunctions.Log_Error(Me.Text, "gv_Data_CellClick", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Filters an invoice's lines by the product group, barcode and name boxes. Only the designed
    ''' columns show because AutoGenerateColumns is off. Profit columns are then computed per row
    ''' after binding.
    ''' </summary>
    Public Sub SearchDetails(ByVal InvoiceNo As Object)
        Obj_BR_DetailsInvoice = New BR_DetailsInvoice
        Obj_DA_DetailsInvoice = New DA_DetailsInvoice
        Try
            Obj_BR_DetailsInvoice.SInvoiceID = InvoiceNo
            Obj_BR_DetailsInvoice.GroupID = Cmb_ProductsGroup.SelectedValue
            Obj_BR_DetailsInvoice.ProductBarcode = Txt_Barcode.Text
            Obj_BR_DetailsInvoice.PtoductsDesc = Txt_ProductName.Text

            Dim dt As DataTable = Obj_DA_DetailsInvoice.SelectBySInvoiceID(Obj_BR_DetailsInvoice)
            gv_DetailsInvoice.AutoGenerateColumns = False
            gv_DetailsInvoice.DataSource = dt

            For RowIndex As Integer = 0 To gv_DetailsInvoice.Rows.Count - 1
                ' Profit is the line total less cost times quantity, so a total of 50 with cost 8
                ' and qty 5 gives 10. Val turns empty text into 0.
                gv_DetailsInvoice.Rows(RowIndex).Cells("Col_Profit").Value = Val(gv_DetailsInvoice.Rows(RowIndex).Cells("Col_Tot").Value) - (Val(gv_DetailsInvoice.Rows(RowIndex).Cells("Col_Cost").Value) * Val(gv_DetailsInvoice.Rows(RowIndex).Cells("Col_Qty").Value))
                ' ProfitPer is the profit as a percent of the cost, as SelectBySInvoiceID gives it, so cost 8
                ' and qty 5 with profit 10 shows as 25. No cost shows 0.
                gv_DetailsInvoice.Rows(RowIndex).Cells("Col_ProfitPer").Value = SafePercent(Val(gv_DetailsInvoice.Rows(RowIndex).Cells("Col_Profit").Value), Val(gv_DetailsInvoice.Rows(RowIndex).Cells("Col_Cost").Value) * Val(gv_DetailsInvoice.Rows(RowIndex).Cells("Col_Qty").Value))

                'اللون الاحمر لمرتجع المبيعات
                If gv_DetailsInvoice.Rows(RowIndex).Cells("IsReturnCheck").Value Then
                    ' The new style copies the row's existing style, so only the fore colour
                    ' changes for return lines.
                    gv_DetailsInvoice.Rows(RowIndex).DefaultCellStyle = New DataGridViewCellStyle(gv_DetailsInvoice.Rows(RowIndex).DefaultCellStyle) With {.ForeColor = Color.Red}
                End If
            Next

        Catch ex As Exception
            Call PublicFunctions.Log_Error(Me.Text, "Search", ex)
        End Try
    End Sub

    Private Sub Btn_SearchInvoice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_SearchInvoice.Click
    End Sub

    ''' <summary>
    ''' After each rebind, the detail grid follows the first invoice, or is queried with 0 when
    ''' there are no rows.
    ''' </summary>
    Private Sub gv_data_DataSourceChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles gv_data.DataSourceChanged
        If gv_data.Rows.Count > 0 Then
            SearchDetails(gv_data.Rows(0).Cells("Col_InvoiceID").Value)
        Else
            SearchDetails(0)
        End If
    End Sub

    Private Sub Dtp_FromDate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Dtp_FromDate.ValueChanged, Dtp_ToDate.ValueChanged
    End Sub

    Private Sub Cmb_ProductsGroup_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmb_ProductsGroup.SelectedIndexChanged, Cmb_GroupID.SelectedIndexChanged, Cmb_Customers.SelectedIndexChanged, Cmb_Users.SelectedIndexChanged, Cmb_Branch.SelectedIndexChanged, Cmb_PointNo.SelectedIndexChanged, Cmb_Warehouse.SelectedIndexChanged, Cmb_PayType.SelectedIndexChanged
    End Sub

    Private Sub Txt_ProductName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txt_ProductName.TextChanged, Txt_Barcode.TextChanged, Txt_FromInvoice.TextChanged, Txt_ToInvoice.TextChanged
    End Sub

    Private Sub RB_SalesBills_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RB_SalesBills.CheckedChanged, RB_SalesBack.CheckedChanged
    End Sub
    Public Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        TotalSales(Dtp_FromDate.Value, Dtp_ToDate.Value)
    End Sub
    ''' <summary>
    ''' Combines the dates with the time boxes, uses InvoiceType -1, and lets a positive
    ''' SessionPoint override the point combo. Each pay-type row also carries the range and the
    ''' summary labels' current text. Those labels must be filled before this runs, or the report
    ''' shows stale values.
    ''' </summary>
    Public Sub TotalSales(ByVal fromDate As Object, ByVal ToDate As Object)
        Obj_DA_MasterInvoice = New DA_MasterInvoice
        Obj_BR_MasterInvoice = New BR_MasterInvoice

        Obj_BR_MasterInvoice.FromDate = DateTimeText.Combine(fromDate, MTxt_FromTime.Text, Nothing)
        Obj_BR_MasterInvoice.ToDate = DateTimeText.CombineEnd(ToDate, MTxt_ToTime.Text, Nothing)
        Obj_BR_MasterInvoice.IsDeleviry = CB_Deleviry.Checked
        Obj_BR_MasterInvoice.Delivery_Man_No = Cmb_Delivery.SelectedValue
        Obj_BR_MasterInvoice.UserID = Cmb_Users.SelectedValue
        Obj_BR_MasterInvoice.InvoiceType = -1
        Obj_BR_MasterInvoice.PointNo = If(SessionPoint > 0, SessionPoint, PublicFunctions.ToInt(Cmb_PointNo.SelectedValue, -1))
        Obj_BR_MasterInvoice.BranchID = PublicFunctions.ToInt(Cmb_Branch.SelectedValue, -1)

        Dim ds As DataSet = Obj_DA_MasterInvoice.ToltaSales(Obj_BR_MasterInvoice)

        ' NoData runs for an empty result, and the next check then skips the report.
        If ds.Tables(0).Rows.Count = 0 Then NoData()
        If ds.Tables(0).Rows.Count > 0 Then
            Dim Total_Sales As New DS_Sales

            For I = 0 To ds.Tables(0).Rows.Count - 1
                Dim dr As DataRow = Total_Sales.Tables("TotalSales").Rows.Add()
                dr("PayType") = ds.Tables(0).Rows(I)("PayType")
                dr("CountID") = ds.Tables(0).Rows(I)("CountID")
                dr("Total") = ds.Tables(0).Rows(I)("Total")

                ' Uses the same combination as the filter, so the report shows the exact range
                ' that was queried.
                dr("fromDate") = DateTimeText.Combine(fromDate, MTxt_FromTime.Text, Nothing)
                dr("ToDate") = DateTimeText.CombineEnd(ToDate, MTxt_ToTime.Text, Nothing)

                dr("BeginCash") = lbl_BeginCash.Text
                dr("CloseCash") = lbl_CloseCash.Text
                dr("TotalSalesBack") = lbl_TotalRetInv.Text
                dr("TotalSales") = lbl_TotalInv.Text
                dr("TotalExpense") = lbl_TotalExpenses.Text
                dr("NetCash") = lbl_Total.Text
                dr("UserName") = Cmb_Users.Text

            Next
            'لاضافة اسم وشعار المنشأة
            For I = 0 To ds.Tables(1).Rows.Count - 1
                ' Company names and logo come from the second result table into CompanyInfo.
                Dim dr1 As DataRow = Total_Sales.Tables("CompanyInfo").Rows.Add()
                dr1("ArName") = ds.Tables(1).Rows(I)("ArName")
                dr1("EnName") = ds.Tables(1).Rows(I)("EnName")
                dr1("Logo") = ds.Tables(1).Rows(I)("Logo")
            Next
            Dim rpt As Object = New CR_TotalSales
            rpt.SetDataSource(Total_Sales)
            Dim frm_Report As New Frm_Reports
            frm_Report.CRV_Print.ReportSource = rpt
            frm_Report.WindowState = FormWindowState.Maximized

            If IsCashClose Then
                ' In cash-close mode, the report is printed straight away as one collated copy of
                ' pages 1 to 5 instead of being previewed.
                rpt.PrintToPrinter(1, True, 1, 5)
            Else
                frm_Report.ShowDialog()

            End If
        End If
    End Sub

    ' Applies the statement scope selection after the caller's defaults,
    ' so the user's scope choice wins.
    Private Sub ApplyStatementScope(ByVal f As BR_MasterInvoice)
        ' The branch passes through DocScope.PlainBranch. Every combo value that is empty or
        ' unparsable becomes -1.
        f.BranchID = DocScope.PlainBranch(PublicFunctions.ToInt(Cmb_Branch.SelectedValue, -1))
        f.PointNo = If(SessionPoint > 0, SessionPoint, PublicFunctions.ToInt(Cmb_PointNo.SelectedValue, -1))
        f.StoreID = PublicFunctions.ToInt(Cmb_Warehouse.SelectedValue, -1)
        f.CustomerID = PublicFunctions.ToInt(Cmb_Customers.SelectedValue, -1)
        f.UserID = PublicFunctions.ToInt(Cmb_Users.SelectedValue, -1)
        ' GroupID is set only when Cmb_GroupID exists; otherwise the caller's value stays.
        If Cmb_GroupID IsNot Nothing Then f.GroupID = PublicFunctions.ToInt(Cmb_GroupID.SelectedValue, -1)
    End Sub

    ''' <summary>
    ''' Fills the filter from the raw combo values, then ApplyStatementScope overwrites branch,
    ''' point, store, customer and user with parsed ones. Delivery, IsDeleviry and InvoiceType keep
    ''' the values set here.
    ''' </summary>
    Public Sub Btn_Voucher_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Voucher.Click

        Obj_DA_MasterInvoice = New DA_MasterInvoice
        Obj_BR_MasterInvoice = New BR_MasterInvoice

        Obj_DA_DetailsInvoice = New DA_DetailsInvoice
        Obj_BR_DetailsInvoice = New BR_DetailsInvoice

        Obj_BR_MasterInvoice.FromDate = DateTimeText.Combine(Dtp_FromDate.Value, MTxt_FromTime.Text, Nothing)
        Obj_BR_MasterInvoice.ToDate = DateTimeText.CombineEnd(Dtp_ToDate.Value, MTxt_ToTime.Text, Nothing)
        Obj_BR_MasterInvoice.InvoiceType = 1
        Obj_BR_MasterInvoice.IsDeleviry = CB_Deleviry.Checked
        Obj_BR_MasterInvoice.UserID = Cmb_Users.SelectedValue
        Obj_BR_MasterInvoice.BranchID = Cmb_Branch.SelectedValue
        Obj_BR_MasterInvoice.StoreID = Cmb_Warehouse.SelectedValue
        Obj_BR_MasterInvoice.CustomerID = Cmb_Customers.SelectedValue
        Obj_BR_MasterInvoice.PointNo = Cmb_PointNo.SelectedValue
        Obj_BR_MasterInvoice.Delivery_Man_No = Cmb_Delivery.SelectedValue
        ApplyStatementScope(Obj_BR_MasterInvoice)
        Dim ds As DataSet = Obj_DA_MasterInvoice.TotalSalesDetails(Obj_BR_MasterInvoice)

        ' The first table is renamed again to TotalDetails below, which is the name the report is
        ' bound with.
        ds.Tables(0).TableName = "MasterInvoice"
        ds.Tables(1).TableName = "CompanyInfo"

        If ds.Tables(0).Rows.Count = 0 Then NoData()
        If ds.Tables(0).Rows.Count > 0 Then
            Dim Total_Sales As New DS_Sales
            ds.Tables(0).TableName = "TotalDetails"

            ' Each added column is an expression holding a quoted literal, so every row returns
            ' the same picked date for the report header. The date comes without the time boxes.
            ds.Tables(0).Columns.Add("fromDate").Expression = "'" + Dtp_FromDate.Value + "'"
            ds.Tables(0).Columns.Add("ToDate").Expression = "'" + Dtp_ToDate.Value + "'"

            Dim rpt As Object = New CR_TotalSlaesDetails
            rpt.SetDataSource(ds)
            Dim frm_Report As New Frm_Reports
            frm_Report.CRV_Print.ReportSource = rpt
            frm_Report.WindowState = FormWindowState.Maximized
            frm_Report.ShowDialog()
        End If
    End Sub

    Private Sub Btn_SalesTax_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_SalesTax.Click
        SalesTax(Dtp_FromDate.Value, Dtp_ToDate.Value, MTxt_FromTime.Text, MTxt_ToTime.Text)
    End Sub
    ''' <summary>
    ''' The tax query gets only the combined date range; no branch, point or user scope is applied.
    ''' </summary>
    Public Sub SalesTax(ByVal fromDate As Object, ByVal ToDate As Object, ByVal fromTime As Object, ByVal Totime As Object)
        Obj_DA_MasterInvoice = New DA_MasterInvoice
        Obj_BR_MasterInvoice = New BR_MasterInvoice

        Obj_BR_MasterInvoice.FromDate = DateTimeText.Combine(fromDate, fromTime, Nothing)
        Obj_BR_MasterInvoice.ToDate = DateTimeText.CombineEnd(ToDate, Totime, Nothing)

        Dim ds As DataSet = Obj_DA_MasterInvoice.SalesTax(Obj_BR_MasterInvoice)
        If ds.Tables(0).Rows.Count = 0 Then NoData()
        If ds.Tables(0).Rows.Count > 0 Then
            ds.Tables(0).TableName = "TaxSalesRep"
            ds.Tables(1).TableName = "CompanyInfo"
            Dim rpt As Object = New CR_SalesTax
            rpt.SetDataSource(ds)
            Dim frm_Report As New Frm_Reports
            frm_Report.CRV_Print.ReportSource = rpt
            frm_Report.WindowState = FormWindowState.Maximized
            frm_Report.ShowDialog()
        End If
    End Sub
    ''' <summary>
    ''' Runs the same detailed-totals query as Btn_Voucher_Click but shows the A4 layout. The tables
    ''' are renamed before the empty check.
    ''' </summary>
    Private Sub Btn_Exit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Exit.Click
        Obj_DA_MasterInvoice = New DA_MasterInvoice
        Obj_BR_MasterInvoice = New BR_MasterInvoice

        Obj_DA_DetailsInvoice = New DA_DetailsInvoice
        Obj_BR_DetailsInvoice = New BR_DetailsInvoice

        Obj_BR_MasterInvoice.FromDate = DateTimeText.Combine(Dtp_FromDate.Value, MTxt_FromTime.Text, Nothing)
        Obj_BR_MasterInvoice.ToDate = DateTimeText.CombineEnd(Dtp_ToDate.Value, MTxt_ToTime.Text, Nothing)
        Obj_BR_MasterInvoice.InvoiceType = 1
        Obj_BR_MasterInvoice.IsDeleviry = CB_Deleviry.Checked
        Obj_BR_MasterInvoice.Delivery_Man_No = Cmb_Delivery.SelectedValue
        Obj_BR_MasterInvoice.UserID = Cmb_Users.SelectedValue

        ApplyStatementScope(Obj_BR_MasterInvoice)

        Dim ds As DataSet = Obj_DA_MasterInvoice.TotalSalesDetails(Obj_BR_MasterInvoice)


        ds.Tables(0).TableName = "TotalDetails"
        ds.Tables(1).TableName = "CompanyInfo"
        If ds.Tables(0).Rows.Count = 0 Then NoData()
        If ds.Tables(0).Rows.Count > 0 Then
            Dim Total_Sales As New DS_Sales
            ds.Tables(0).TableName = "TotalDetails"

            ds.Tables(0).Columns.Add("fromDate").Expression = "'" + Dtp_FromDate.Value + "'"
            ds.Tables(0).Columns.Add("ToDate").Expression = "'" + Dtp_ToDate.Value + "'"

            Dim rpt As Object = New CR_TotalSlaesDetailsA4
            rpt.SetDataSource(ds)
            Dim frm_Report As New Frm_Reports
            frm_Report.CRV_Print.ReportSource = rpt
            frm_Report.WindowState = FormWindowState.Maximized
            frm_Report.ShowDialog()
        End If
    End Sub
    ''' <summary>
    ''' Only closes the form; no report is produced here.
    ''' </summary>
    Private Sub Btn_CloseSol_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_CloseSol.Click
        Me.Close()
    End Sub

End Class
