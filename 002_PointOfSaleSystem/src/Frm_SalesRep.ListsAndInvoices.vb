' Fills the sales-report form's filter combos and loads the filtered invoice list with its footer
' totals. Each Fill method gets a lookup table, puts a "Select" row with ID -1 at the top and
' binds it to one combo. The payment-type list is built from the payment-methods table when that
' table can be used, and from the customers data source otherwise. FillMasterInvoice copies the
' chosen filters into one BR_MasterInvoice, runs the search and may narrow the rows in memory. It
' then binds the grid and works out totals from the table and from further queries that reuse the
' same filter object, reading several totals back from label text, so the order in which labels
' are set matters.
Imports SELNOLOR
Imports DA_POS

Partial Public Class Frm_SalesRep
    Inherits Frm_Design


    Public Sub FillDelivery()
        Dim dc = New DA_POS.DA_Users
        Try
            ' The arguments 1 and False are passed through to the users query unchanged; the
            ' returned rows feed the delivery-man combo.
            Dim dt As DataTable = dc.GetUsersWithUserType(1, False)
            ' NEW ROW TO ADD "SELECT"
            Dim nr As DataRow = dt.NewRow
            If PublicVariables.LanguageID = Languages.Arabic Then
                nr.Item("UserName") = UiText.T("اختر")
            Else
                nr.Item("UserName") = "Select"
            End If
            ' -1 is the same value FillMasterInvoice uses as the default for its ID filters, so
            ' leaving the placeholder selected means no filter on that field.
            nr.Item("ID") = "-1"
            ' Inserting at index 0 makes the placeholder the first item, so it is the item
            ' selected when the table is bound.
            dt.Rows.InsertAt(nr, 0)


            If dt.Rows.Count > 0 Then
                Cmb_Delivery.ValueMember = "ID"
                Cmb_Delivery.DisplayMember = "UserName"
                Cmb_Delivery.DataSource = dt
            End If
        Catch ex As Exception
            ' A failure here is only logged, so the combo keeps whatever it was bound to before.
            PublicFunctions.Log_Error(Me.Text, "FillUsers", ex)
        End Try
    End Sub

    ''' <summary>
    ''' يعبّئ قائمة «نوع الدفع» بكل طرق الدفع (الاسم) بعد خيار «اختر» (<c>-1</c>).
    ''' تُحسَب القيمة في عمود <c>Pymnt_Type_ID</c> من نوع الطريقة
    ''' (<c>Kind</c>)، وأي طريقة أخرى تأخذ قيمة سالبة فريدة <c>-(100+ID)</c>
    ''' لتفادي التداخل مع فلاتر قديمة.
    ''' </summary>
    ''' <returns>True إذا اكتُملت التعبئة من جدول طرق الدفع؛ False إن كان
    ''' الجدول غير مُرقّى فيُستخدم المسار القديم.</returns>
    Private Function FillPaymentMethods() As Boolean
        Try
            ' Returning False makes FillPaymentType fall back to its older source, so the combo is
            ' always filled by one of the two paths.
            If Not DA_POS.DA_PaymentMethods.Available() Then Return False
            Dim methods As DataTable = DA_POS.DA_PaymentMethods.List(False)
            ' The value mapping below needs the Kind column; without it the method gives up and
            ' the older path fills the list.
            If Not methods.Columns.Contains("Kind") Then Return False

            Dim dt As New DataTable()
            dt.Columns.Add("Pymnt_Type_ID", GetType(Integer))
            dt.Columns.Add("PaymentType", GetType(String))

            Dim selectText As String = If(PublicVariables.LanguageID = Languages.Arabic, UiText.T("اختر"), "Select")
            ' The placeholder value -1 is also FillMasterInvoice's default PayType, meaning no
            ' payment-type filter.
            dt.Rows.Add(-1, selectText)

            For Each m As DataRow In methods.Rows
                ' Outside Arabic the English name is shown, unless NameEn is null, in which case
                ' the Arabic name is used.
                Dim name As String = If(PublicVariables.LanguageID <> Languages.Arabic AndAlso Not IsDBNull(m("NameEn")),
                                        Convert.ToString(m("NameEn")), Convert.ToString(m("NameAr")))
                Dim v As Integer
                Select Case Convert.ToInt32(m("Kind"))
                    Case 2                        ' آجل
                        ' A credit method keeps its LegacyPayType when set, otherwise 2; for
                        ' example a null LegacyPayType gives a combo value of 2.
                        v = If(IsDBNull(m("LegacyPayType")), 2, Convert.ToInt32(m("LegacyPayType")))
                    Case 3                        ' فيزا
                        v = 4
                    Case 4                        ' التوصيل → فلتر خاص لتفكيكه داخل الكود
                        ' FillMasterInvoice recognizes this value and turns it into a delivery
                        ' search across all payment types instead of a PayTypeID filter.
                        v = DeliveryPayFilter
                    Case Else
                        ' Any other kind gets a value derived from its ID, for example ID 7 gives
                        ' -100 - 7 = -107, so it cannot clash with -1 or the small legacy type
                        ' numbers.
                        v = -100 - Convert.ToInt32(m("ID"))
                End Select
                dt.Rows.Add(v, name)
            Next

            ' DisplayMember and ValueMember are set before DataSource, so the combo binds once
            ' with the right columns.
            Cmb_PayType.DisplayMember = "PaymentType"
            Cmb_PayType.ValueMember = "Pymnt_Type_ID"
            Cmb_PayType.DataSource = dt
            Return True
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Name, "FillPaymentMethods", ex)
            ' An exception also returns False, so FillPaymentType then loads the list from the
            ' older source.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' تعبئة قائمة نوع الدفع — إن توفّر جدول طرق الدفع تُعبَّأ منه،
    ''' وإلا يُستخدم المسار القديم.
    ''' </summary>
    Public Sub FillPaymentType()
        ' The older path below runs only when the payment-methods path returned False.
        If FillPaymentMethods() Then Return

        Dim dc = New DA_POS.DA_Customers
        Dim dt As DataTable = dc.GetPaymentType
        Dim nr As DataRow = dt.NewRow

        If PublicVariables.LanguageID = Languages.Arabic Then

            nr.Item("PaymentType") = UiText.T("اختر")
        Else

            nr.Item("PaymentType") = "Select"

        End If

        ' The ID column takes -1 for the "Select" row, matching the other combos and the default
        ' PayType of FillMasterInvoice.
        nr.Item("Pymnt_Type_ID") = "-1"

        dt.Rows.InsertAt(nr, 0)
        If dt.Rows.Count > 0 Then
            Cmb_PayType.DisplayMember = "PaymentType"
            Cmb_PayType.ValueMember = "Pymnt_Type_ID"
            Cmb_PayType.DataSource = dt
        Else
            ' Only when the table has no rows at all is the combo unbound.
            Cmb_PayType.DataSource = Nothing
        End If
    End Sub

    ''' <summary>Populates the branch combo from the shared lookup cache (TTL 300).</summary>
    Public Sub FillBranches()
        Dim dcBranches = New DA_POS.DA_Branches


        Try
            ' The table is requested under the key "Branches" with 300 as the last argument; the
            ' lambda wraps the SelectAll query that supplies the rows.
            Dim dt As DataTable = LookupCache.GetTable("Branches", Function() dcBranches.SelectAll(), 300)

            ' NEW ROW TO ADD "SELECT"
            Dim nr As DataRow = dt.NewRow
            If PublicVariables.LanguageID = Languages.Arabic Then

                nr.Item("ArName") = UiText.T("اختر")
            Else

                nr.Item("ArName") = "Select"

            End If

            nr.Item("ID") = "-1"
            dt.Rows.InsertAt(nr, 0)
            If dt.Rows.Count > 0 Then
                Cmb_Branch.ValueMember = "ID"
                Cmb_Branch.DisplayMember = "ArName"
                Cmb_Branch.DataSource = dt
                ' Scope is applied only after the DataSource is set, so it works on the bound
                ' branch list.
                AppSession.ApplyBranchScope(Cmb_Branch)
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "FillUsersGroup", ex)
        End Try
    End Sub

    ''' <summary>Populates the warehouse combo from the shared lookup cache (TTL 300).</summary>
    Public Sub FillWarehouses()
        Dim dcStores = New DA_POS.DA_Store


        Try
            ' Same cache lookup pattern as the branches, under the key "Stores".
            Dim dt As DataTable = LookupCache.GetTable("Stores", Function() dcStores.SelectAll(), 300)
            ' NEW ROW TO ADD "SELECT"
            Dim nr As DataRow = dt.NewRow
            If PublicVariables.LanguageID = Languages.Arabic Then

                nr.Item("StoreName") = UiText.T("اختر")
            Else

                nr.Item("StoreName") = "Select"

            End If

            nr.Item("ID") = "-1"
            dt.Rows.InsertAt(nr, 0)
            If dt.Rows.Count > 0 Then
                Cmb_Warehouse.ValueMember = "ID"
                Cmb_Warehouse.DisplayMember = "StoreName"
                Cmb_Warehouse.DataSource = dt
                ' As with branches, the store scope is applied to the already bound combo.
                AppSession.ApplyStoreScope(Cmb_Warehouse)
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "FillUsersGroup", ex)
        End Try
    End Sub

    ''' <summary>Populates the point-of-sale combo from the shared lookup cache (TTL 300).</summary>
    Public Sub FillPoints()
        Dim dcPoints As New DA_POS.DA_Points
        Try
            ' The points table comes from the same cache under the key "Points", built by
            ' GetPoints.
            Dim dt As DataTable = LookupCache.GetTable("Points", Function() dcPoints.GetPoints(), 300)
            Dim nr As DataRow = dt.NewRow
            If PublicVariables.LanguageID = Languages.Arabic Then

                nr.Item("PointName") = UiText.T("اختر")
            Else

                nr.Item("PointName") = "Select"

            End If

            nr.Item("ID") = "-1"
            dt.Rows.InsertAt(nr, 0)
            If dt.Rows.Count > 0 Then
                Cmb_PointNo.ValueMember = "ID"
                Cmb_PointNo.DisplayMember = "PointName"
                Cmb_PointNo.DataSource = dt
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "FillUsersGroup", ex)
        End Try
    End Sub

    ''' <summary>Populates the customer combo (active customers only).</summary>
    Public Sub FillCustomers()
        Dim dc = New DA_POS.DA_Customers
        Try
            ' The rows come from GetCustomerIsActive; the placeholder is added on top of whatever
            ' it returns.
            Dim dt As DataTable = dc.GetCustomerIsActive
            Dim nr As DataRow = dt.NewRow
            If PublicVariables.LanguageID = Languages.Arabic Then

                nr.Item("CustName") = UiText.T("اختر")
            Else

                nr.Item("CustName") = "Select"

            End If

            nr.Item("ID") = "-1"
            dt.Rows.InsertAt(nr, 0)
            If dt.Rows.Count > 0 Then
                Cmb_Customers.ValueMember = "ID"
                Cmb_Customers.DisplayMember = "CustName"
                Cmb_Customers.DataSource = dt
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "FillCustomers", ex)
        End Try
    End Sub

    ''' <summary>Populates the products-group combo (active groups only).</summary>
    Public Sub FillItemsGroup()
        Dim dc = New DA_POS.DA_GroupItems
        Try
            ' The rows come from GetItemsGroupIsActive, with the same "Select" row added on top.
            Dim dt As DataTable = dc.GetItemsGroupIsActive
            Dim nr As DataRow = dt.NewRow
            If PublicVariables.LanguageID = Languages.Arabic Then

                nr.Item("ItemsGroupName") = UiText.T("اختر")
            Else

                nr.Item("ItemsGroupName") = "Select"

            End If

            nr.Item("ID") = "-1"
            dt.Rows.InsertAt(nr, 0)
            If dt.Rows.Count > 0 Then
                Cmb_ProductsGroup.ValueMember = "ID"
                Cmb_ProductsGroup.DisplayMember = "ItemsGroupName"
                Cmb_ProductsGroup.DataSource = dt
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "FillItemsGroup", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the invoices matching the filters via <c>DA_MasterInvoice.GetInvoiceBySearch</c> into the grid
    ''' and computes the report totals.
    ''' </summary>
    Public Sub FillMasterInvoice(ByVal FromDate As Object,
                                ByVal ToDate As Object,
                                Optional ByVal FromTime As Object = "00:00:00",
                                Optional ByVal ToTime As Object = "23:59:00",
                                Optional ByVal BarcodeNo As Object = "",
                                Optional ByVal FromInvoice As Object = "",
                                Optional ByVal ToInvoice As Object = "",
                                Optional ByVal GroupItem As Object = -1,
                                Optional ByVal SalePoint As Object = -1,
                                Optional ByVal CustomerName As Object = -1,
                                Optional ByVal Branch As Object = -1,
                                Optional ByVal Store As Object = -1,
                                Optional ByVal CasherName As Object = -1,
                                Optional ByVal ProductName As Object = "",
                                Optional ByVal PayType As Object = -1,
                                Optional ByVal SalesBills As Object = False,
                                Optional ByVal SalesBackBills As Object = False,
                                Optional ByVal IsDeleviry As Object = False,
                                Optional ByVal Delivery_Man_No As Object = -1)

        Dim BRInvoice As New BR_MasterInvoice
        Dim DCInvoice As New DA_MasterInvoice

        ' Range check: "from" must not be after "to" (no message while closing the cash).
        If DateTimeText.Combine(FromDate, CStr(FromTime), Nothing) > DateTimeText.CombineEnd(ToDate, CStr(ToTime), Nothing) Then

            ' While IsCashClose is True the inverted range is left silently, with no message box.
            If IsCashClose = False Then

                MessageBox.Show(Me, UiText.T("«من تاريخ/وقت» بعد «إلى تاريخ/وقت». صحّح الفترة ثم اعرض."), Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, UiText.MsgRtl)

            End If

            Exit Sub
        End If


        Try


            ' The same combined values checked above become the search range.
            BRInvoice.FromDate = DateTimeText.Combine(FromDate, CStr(FromTime), Nothing)
            BRInvoice.ToDate = DateTimeText.CombineEnd(ToDate, CStr(ToTime), Nothing)
            BRInvoice.PointNo = SalePoint
            BRInvoice.CustomerID = CustomerName
            BRInvoice.BranchID = Branch
            BRInvoice.StoreID = Store
            BRInvoice.UserID = CasherName
            ' ApplyFilterLists runs after the single-value filters are set, so it can overwrite
            ' them from the multi-select lists.
            ApplyFilterLists(BRInvoice) ' الفلاتر من قوائم اختيار متعدد المواضع

            ' Sales bills set InvoiceType to -1; otherwise returns set 2; with neither flag
            ' InvoiceType keeps whatever the new BR object starts with.
            If SalesBills = True Then
                BRInvoice.InvoiceType = -1
            Else
                If SalesBackBills = True Then BRInvoice.InvoiceType = 2
            End If
            BRInvoice.BarcodeNo = BarcodeNo

            BRInvoice.PayTypeID = PayType
            BRInvoice.FromInvoice = FromInvoice
            BRInvoice.ToInvoice = ToInvoice
            BRInvoice.GroupItem = GroupItem
            BRInvoice.ProductName = ProductName


            ' The group filter is read straight from Cmb_GroupID rather than passed in as a
            ' parameter.
            BRInvoice.GroupID = Cmb_GroupID.SelectedValue

            BRInvoice.IsDeleviry = IsDeleviry

            Dim Invoice As DataTable

            ' التوصيل صار طريقة دفع قابلة للتعدد: اختياره في قائمة «نوع الدفع»
            ' يقابله الفلتر الخاص DeliveryPayFilter (لا نوع دفع فعلي). لكشف التوصيل
            ' نضبط عمود البحث IsDeleviry ونُلغي عمود PayTypeID لتأتي الفواتير
            ' بكل أنواع الدفع.
            If PublicFunctions.ToInt(PayType, -1) = DeliveryPayFilter Then
                BRInvoice.PayTypeID = -1
                BRInvoice.IsDeleviry = True
            End If

            BRInvoice.Delivery_Man_No = Delivery_Man_No

            ' «شبكة الدفع» لم تعد نوع دفع، وإنما تمثّل الفواتير ذات الدفع المختلط. لذا عند
            ' اختيارها نُبقي بحث الفواتير بكل أنواع الدفع ثم نُطبّق عليها في العرض فقط:
            ' فواتير الشبكة، وفواتير الفيزا التي لها مبلغ آجل.
            Dim keepNetwork As Boolean = PublicFunctions.ToInt(PayType, -1) = 2
            If keepNetwork Then BRInvoice.PayTypeID = -1
            Invoice = DCInvoice.GetInvoiceBySearch(BRInvoice)

            ' The narrowing needs the PayTypeID column; if the result lacks it, all rows stay.
            If keepNetwork AndAlso Invoice.Columns.Contains("PayTypeID") Then
                ' The chosen PayType is put back on the filter object so the later return, cost
                ' and cash queries use it.
                BRInvoice.PayTypeID = PayType
                ' Walking from the last row down means RemoveAt never shifts a row that has not
                ' been checked yet.
                For i As Integer = Invoice.Rows.Count - 1 To 0 Step -1
                    ' A null PayTypeID counts as 1 and is removed; a row with type 4 and Credit
                    ' 15.5 is kept, while type 4 with Credit 0 is removed.
                    Dim pt As Integer = PublicFunctions.ToInt(Invoice.Rows(i)("PayTypeID"), 1)
                    Dim keep As Boolean = (pt = 2) _
                        OrElse (pt = 4 AndAlso Invoice.Columns.Contains("Credit") _
                                AndAlso PublicFunctions.ToDouble(Invoice.Rows(i)("Credit"), 0) > 0)
                    If Not keep Then Invoice.Rows.RemoveAt(i)
                Next
                Invoice.AcceptChanges()
            End If

            ' Per-method columns.
            AddMethodColumns(Invoice, BRInvoice)


            gv_data.DataSource = Invoice


            ' Hide the "committed" (legacy-mode) columns; the per-method columns show the amounts.
            For Each committedCol As String In {"SaleValue", "SaleCash", "ReturnValue", "ReturnCash", "SoldIn", "ReturnedIn", "ReturnAt"}
                ' Grid columns exist only after binding, which is why hiding them comes after
                ' DataSource is set.
                If gv_data.Columns.Contains(committedCol) Then gv_data.Columns(committedCol).Visible = False
            Next
            StyleMethodColumns()
            ' Highlight un-posted invoice rows.
            ColorUnpostedRows()


            If gv_data.Rows.Count > 0 Then
                ' The count starts as the number of grid rows and may be replaced below by a
                ' filtered count.
                Lbl_InvCont.Text = gv_data.Rows.Count


                If SalesBills = True AndAlso Invoice.Columns.Contains("SaleValue") Then
                    ' F is the view's current row filter, usually empty, so the sum covers the
                    ' same rows the view would show.
                    Dim F = Invoice.DefaultView.RowFilter
                    Dim Total1 = Invoice.Compute("SUM(SaleValue)", F)
                    lbl_TotalInv.Text = Format(If(IsDBNull(Total1), 0, Total1), "N3")

                    ' Only rows with SoldIn = 1 are counted; for example F = "" gives "SoldIn =
                    ' 1", and F = "X" gives "(X) AND SoldIn = 1".
                    Lbl_InvCont.Text = Invoice.Select(If(F = "", "SoldIn = 1", "(" & F & ") AND SoldIn = 1")).Length.ToString

                ElseIf SalesBills = True Then
                    ' Without a SaleValue column the total falls back to TotalValue of rows with
                    ' InvoiceType 1, when that column exists.
                    Dim filterExpression = If(Invoice.Columns.Contains("InvoiceType"), "InvoiceType = 1", "")

                    If Invoice.DefaultView.RowFilter <> "" Then
                        filterExpression = If(filterExpression = "",
                                               Invoice.DefaultView.RowFilter,
                                               "(" & Invoice.DefaultView.RowFilter & ") AND " & filterExpression)
                    End If

                    Dim TOT1 = Invoice.Compute("SUM(TotalValue)", filterExpression)
                    lbl_TotalInv.Text = Format(If(IsDBNull(TOT1), 0, TOT1), "N3")

                    ' With no filter at all the count stays the grid row count set above.
                    If filterExpression <> "" Then
                        Lbl_InvCont.Text = Invoice.Select(filterExpression).Length.ToString
                    End If

                Else
                    ' When sales bills are not selected the invoice total is shown as zero.
                    lbl_TotalInv.Text = "0.000"
                End If
                ' The void total sums TotalValue over rows whose VisaStatus equals the Arabic
                ' status text in the expression; an empty sum shows 0.
                lbl_VoidTotal.Text = Format((IIf(IsDBNull(Invoice.Compute("SUM(TotalValue)", "VisaStatus = 'ملغاه' ")), 0, Invoice.Compute("SUM(TotalValue)", "VisaStatus = 'ملغاه' "))), "N3")


                DCInvoice = New DA_MasterInvoice
                Dim returnRows As DataTable = DCInvoice.GetReturnValue(BRInvoice)
                ' The query result is read as one row; its ReturnValue becomes the returns total.
                lbl_TotalRetInv.Text = Format(returnRows.Rows(0).Item("ReturnValue"), "N3")


                DCInvoice = New DA_MasterInvoice
                Dim T As DataTable = DCInvoice.GetCostValue(BRInvoice)
                ' The cost total is the first row's CostVaue from a separate query using the same
                ' filter object.
                lbl_TotalCost.Text = Format(T.Rows(0).Item("CostVaue"), "N3")

                ' عند فلتر «شبكة الدفع» تُضاف تكلفة ومرتجعات فواتير التوصيل المعروضة
                ' (PayTypeID = 4) إلى الإجماليات.
                If keepNetwork AndAlso Invoice.Columns.Contains("InvoiceID") Then
                    ' Delivery invoices are those kept with PayTypeID 4 by the network filter
                    ' above.
                    Dim deliveryRows() As DataRow = Invoice.Select("PayTypeID = " & 4)
                    Dim deliveryIDs As IEnumerable(Of Integer) = deliveryRows.[Select](Function(r) PublicFunctions.ToInt(r("InvoiceID"), 0))
                    If deliveryIDs.Any() Then
                        Dim costAndReturns As Tuple(Of Decimal, Decimal) = DA_POS.DA_MasterInvoice.CostAndReturnsOf(deliveryIDs, Convert.ToString(BarcodeNo))
                        ' The label's current text is parsed back and the delivery cost added, for
                        ' example 600.000 + 40 shows 640.000.
                        lbl_TotalCost.Text = Format(CDec(lbl_TotalCost.Text) + costAndReturns.Item1, "N3")
                        lbl_TotalRetInv.Text = Format(CDec(lbl_TotalRetInv.Text) + costAndReturns.Item2, "N3")
                    End If
                End If
            Else
                lbl_Profit.Text = "0.000"
                Lbl_InvCont.Text = "0.000"
                lbl_TotalInv.Text = "0.000"
                lbl_Total.Text = "0.000"
                lbl_BeginCash.Text = "0.000"
                lbl_CloseCash.Text = "0.000"
                lbl_TotalRetInv.Text = "0.000"
                lbl_TotalCost.Text = "0.000"

                lbl_TotalExpenses.Text = "0.000"
                lbl_VoidTotal.Text = "0.000"
            End If



            ' ShowBeginCash runs first because lbl_Total below reads lbl_BeginCash; expenses are
            ' set before profit for the same reason.
            If RB_SalesBills.Checked = True Then
                DCInvoice = New DA_MasterInvoice

                ShowBeginCash(BRInvoice)

                lbl_CloseCash.Text = Format(CloseCashTotal(BRInvoice), "N3")

                DCInvoice = New DA_MasterInvoice
                Dim dtEx As DataTable = DCInvoice.GetExpenses(BRInvoice)
                lbl_TotalExpenses.Text = Format(FirstNumber(dtEx, "ExpenseVaue"), "N3")

                ' Profit = Invoices - Returns - Expenses - Cost
                lbl_Profit.Text = Format(CDbl(lbl_TotalInv.Text) - CDbl(lbl_TotalRetInv.Text) - CDbl(lbl_TotalExpenses.Text) - CDbl(lbl_TotalCost.Text), "N3")

                ' Total equals the TotalValue of rows with PayTypeID 1 plus the Cash column, plus
                ' begin cash, minus expenses and returns; null sums count as 0.
                lbl_Total.Text = Format(((((IIf(IsDBNull(Invoice.Compute("SUM(TotalValue)", "PayTypeID = 1 ")), 0, Invoice.Compute("SUM(TotalValue)", "PayTypeID = 1 "))) + (IIf(IsDBNull(Invoice.Compute("SUM(Cash)", Invoice.DefaultView.RowFilter)), 0, Invoice.Compute("SUM(Cash)", Invoice.DefaultView.RowFilter)))) + CDbl(Me.lbl_BeginCash.Text)) - (CDbl(Me.lbl_TotalExpenses.Text) + CDbl(Me.lbl_TotalRetInv.Text))), "N3")

            Else
                ' Begin cash and expenses are zeroed first, so in the total below only the invoice
                ' sums count and returns are not subtracted.
                lbl_BeginCash.Text = "0.000"
                lbl_CloseCash.Text = "0.000"
                lbl_TotalCost.Text = "0.000"
                lbl_TotalExpenses.Text = "0.000"
                lbl_Profit.Text = "0.000"
                Lbl_InvCont.Text = "0.000"
                lbl_TotalInv.Text = "0.000"

                lbl_Total.Text = Format(((((IIf(IsDBNull(Invoice.Compute("SUM(TotalValue)", "PayTypeID = 1 ")), 0, Invoice.Compute("SUM(TotalValue)", "PayTypeID = 1 "))) + (IIf(IsDBNull(Invoice.Compute("SUM(Cash)", Invoice.DefaultView.RowFilter)), 0, Invoice.Compute("SUM(Cash)", Invoice.DefaultView.RowFilter)))) + CDbl(Me.lbl_BeginCash.Text)) - (CDbl(Me.lbl_TotalExpenses.Text))), "N3")


            End If

            ' Footer net-cash total; falls back to a detail search when it could not be shown.
            If Not ShowNetCash(BRInvoice, Invoice) Then
                ' SearchDetails runs only when ShowNetCash returns False.
                SearchDetails()
            End If
            ' Payments by method are shown last, after every label has its value.
            ShowPaymentsByMethod(Invoice, CBool(SalesBills))

        Catch ex As Exception
            ' Any failure after the range check is only logged; labels already set keep their new
            ' values.
            PublicFunctions.Log_Error(Me.Text, "FillGV", ex)
        End Try

    End Sub

    ''' <summary>
    ''' TryParse leaves 0 when the text cannot be read in the current culture, so a blank or
    ''' non-numeric label gives 0.
    ''' </summary>
    Private Shared Function LabelDec(l As Label) As Decimal
        Dim d As Decimal = 0
        Decimal.TryParse(l.Text, Globalization.NumberStyles.Number, Globalization.CultureInfo.CurrentCulture, d)
        Return d
    End Function

    ''' <summary>
    ''' A missing column or a null value both give 0, so callers can sum columns that older results
    ''' lack.
    ''' </summary>
    Private Shared Function Dec(r As DataRow, column As String) As Decimal
        If Not r.Table.Columns.Contains(column) OrElse IsDBNull(r(column)) Then Return 0D
        Return Convert.ToDecimal(r(column))
    End Function

    ''' <summary>
    ''' Setting SelectedValue can fail when the value has no matching row; any exception is ignored
    ''' and the current selection stays.
    ''' </summary>
    Private Shared Sub SafeSelect(combo As ComboBox, value As Integer)
        Try
            If combo Is Nothing OrElse combo.DataSource Is Nothing Then Exit Sub
            combo.SelectedValue = value
        Catch
            ' value may not be present in the combo's data (e.g. the -99 delivery sentinel) – ignore.
        End Try
    End Sub

    ''' <summary>
    ''' A null table, no rows, a missing column or a null first value all give 0; otherwise only the
    ''' first row is read.
    ''' </summary>
    Private Shared Function FirstNumber(t As DataTable, column As String) As Double
        If t Is Nothing OrElse t.Rows.Count = 0 OrElse Not t.Columns.Contains(column) OrElse IsDBNull(t.Rows(0)(column)) Then Return 0.0R
        Return Convert.ToDouble(t.Rows(0)(column))
    End Function

End Class
