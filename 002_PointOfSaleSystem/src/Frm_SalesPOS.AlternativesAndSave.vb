' Offers substitute products when a scanned item is out of stock, shows the selected line's store
' balance, and saves the current sales or return invoice from the grid. OfferAlternatives builds a
' popup menu whose items call ReplaceWithAlternative, which removes the original line and adds the
' substitute through FillData as many times as the original quantity. SaveInvoice runs in a fixed
' order: an optional card payment, the master invoice write, then one detail write and stock
' adjustment per grid row. It then writes an optional ticket link and the payment lines, and
' commits the shared DA_MasterInvoice transaction. Only after that commit come the receipt
' voucher, tax transfer, printing, accounting posting and the form reset, and the error handler
' uses a committed flag to tell the cashier whether anything was stored. WriteLog appends
' timestamped lines to a per-day text file and is used throughout the save.
#Region "Imports"

Imports System.Math
Imports System.Drawing
Imports System.IO
Imports System.Text
Imports System.Windows.Forms
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine

Imports PointOfSale_System.PublicVariables
Imports PointOfSale_System.PublicFunctions
Imports PointOfSale_System.PublicCls_Sales
Imports PointOfSale_System.PublicPrintedReports

Imports System.Linq
Imports System.Drawing.Image
Imports SELNOLOR
Imports DA_POS

#End Region

Partial Public Class Frm_SalesPOS
    Inherits Frm_Design

#Region "ProductAlternatives"

    ''' <summary>
    ''' Shows a popup of substitute products below the barcode box, and choosing one swaps the
    ''' original grid line for it. The _offeringAlternatives flag is held from just before the menu
    ''' is built until the menu closes or an error occurs, so a nested call in that window returns
    ''' at once.
    ''' </summary>
    Private Sub OfferAlternatives(barcode As String) ' عرض الأصناف البديلة عند نفاذ رصيد المادة
        ' Re-entrancy guard: SelectedIndexChanged نار أثناء التحميل
        ' قد يستدعي OfferAlternatives مرّة أخرى
        If _offeringAlternatives OrElse String.IsNullOrWhiteSpace(barcode) Then Exit Sub
        Try
            Dim dtAlts As DataTable = DA_ProductAlternatives.List(barcode)
            ' An empty result means no substitutes exist for this barcode, so nothing is shown and
            ' the flag is never set, which leaves later calls free.
            If dtAlts.Rows.Count = 0 Then Exit Sub
            ' The flag is set only after alternatives are known to exist, and every later path
            ' clears it, either in the Closed handler or in the Catch.
            _offeringAlternatives = True

            Dim isEnglish As Boolean = (LanguageID = Languages.English)

            ' Menu direction follows the UI language: left-to-right for English, right-to-left
            ' otherwise.
            Dim menu As New ContextMenuStrip With {
                .RightToLeft = If(isEnglish, RightToLeft.No, RightToLeft.Yes),
                .Font = ModernTheme.GetFont(10.5, FontStyle.Regular),
                .ShowImageMargin = False
            }

            ' رأس القائمة — بديل واحد أو أكثر عند نفاذ الرصيد
            Dim header As New ToolStripLabel(UiText.T("نفد رصيد المادة — اختر بديلاً:")) ' "Item out of stock — choose a substitute:"
            header.Font = ModernTheme.GetFont(10.5, FontStyle.Bold)
            menu.Items.Add(header)

            For Each altRow As DataRow In dtAlts.Rows
                Dim altBarcode As String = Convert.ToString(altRow("ProductBarcode"))
                ' The English name is used only when the UI is English and the English column is
                ' not DBNull; otherwise the Arabic name is shown.
                Dim altName As String = Convert.ToString(
                    If(isEnglish AndAlso Not IsDBNull(altRow("ProductNameEn")),
                       altRow("ProductNameEn"), altRow("ProductNameAr")))
                ' The row's Qty column is passed with the barcode to BalanceInStore, and its
                ' result is both what the item displays and what decides the dimming below.
                Dim altBalance As Double = BalanceInStore(altBarcode, altRow("Qty"))
                Dim altPrice As Decimal = Convert.ToDecimal(altRow("SellPrice"))

                ' لو نفذ البديل أيضاً، نعرضه بلون باهت — ليرى الكاشير أن الخيار غير قابل للتنفيذ
                Dim itemText As String = altName & "    " & UiText.T("الرصيد") & " " & altBalance.ToString("0.###") & "    " & UiText.T("السعر") & " " & altPrice.ToString("N3")
                ' The text holds the name, the balance with up to three decimals (2.5 shows as
                ' 2.5, 3 as 3) and the price with three fixed decimals under the current culture
                ' (1250.5 as 1,250.500).
                Dim item As New ToolStripMenuItem(itemText)
                ' Items with zero or negative balance stay clickable; only their color changes.
                If altBalance <= 0 Then item.ForeColor = ModernTheme.TextSecondary

                ' Each click handler gets its own substitute barcode, while the outer barcode
                ' parameter identifies the line to replace.
                Dim selectedBarcode As String = altBarcode
                AddHandler item.Click, Sub()
                    ReplaceWithAlternative(barcode, selectedBarcode)
                End Sub
                menu.Items.Add(item)
            Next

            ' فك القفل عند إغلاق القائمة
            AddHandler menu.Closed, Sub()
                ' Clearing the flag here, rather than after Show returns, keeps the guard active
                ' for as long as the menu stays open.
                _offeringAlternatives = False
            End Sub

            ' The menu opens just under the barcode box, aligned with its left edge.
            menu.Show(Txt_Barcode, New Point(0, Txt_Barcode.Height))
        Catch ex As Exception
            ' Clearing the flag on failure stops one error from blocking every later offer.
            _offeringAlternatives = False
            Log_Error(Text, "OfferAlternatives", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the last grid line holding the original barcode with the substitute. The quantity
    ''' is read from that line before it is removed, then FillData is called once per whole unit of
    ''' that quantity with the substitute barcode.
    ''' </summary>
    Private Sub ReplaceWithAlternative(original As String, alternative As String)
        Try
            ' 1. إلتقاط كمية الصنف الأصلي
            Dim originalQty As Double = 1
            ' Scanning from the bottom finds the most recently added matching line first, and Exit
            ' For stops after a single removal, so earlier duplicates of the same barcode are left
            ' in place.
            For i As Integer = gv_data.Rows.Count - 1 To 0 Step -1
                Dim r = gv_data.Rows(i)
                If Convert.ToString(r.Cells("Col_Barcode").Value) = original Then
                    ' A quantity below 1 or non-numeric text becomes 1: Val("0.4") gives 0.4,
                    ' which Max raises to 1. If no line matches, originalQty stays 1 and the
                    ' substitute is still added once.
                    originalQty = Math.Max(1, Val(Convert.ToString(r.Cells("Col_Qty").Value)))
                    ' نحذف صف الصنف الأصلي
                    gv_data.Rows.RemoveAt(i)
                    ' نعيد ترقيم IndexRow
                    For k As Integer = 0 To gv_data.Rows.Count - 1
                        ' Renumbers the remaining rows 1..n so IndexRow stays contiguous, since
                        ' SaveInvoice stores it as each detail's IndexRow.
                        gv_data.Rows(k).Cells("Col_IndexRow").Value = k + 1
                    Next
                    ' Totals are recomputed right after the removal, before any substitute is
                    ' added.
                    SumTotal()
                    Exit For
                End If
            Next

            ' 2. إضافة الصنف البديل بنفس الكمية
            Dim addQty As Integer = CInt(Math.Max(1, Math.Round(originalQty)))
            ' Fractional quantities go through Math.Round's default banker's rounding: 2.6 gives 3
            ' calls, 2.5 gives 2, and anything under 1 still gives 1.
            For i = 1 To addQty
                FillData(alternative, False)
            Next

            ' If the grid has no rows after the swap, the form is reset through IsClear.
            If gv_data.Rows.Count = 0 Then IsClear()
        Catch ex As Exception
            Log_Error(Text, "ReplaceWithAlternative", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the current grid line's product by barcode and writes its store balance into
    ''' lbl_Error, which serves as the status line. It returns quietly when there is no current row,
    ''' no barcode or no matching product row.
    ''' </summary>
    Private Sub ShowCurrentLineBalance() ' عرض رصيد الصنف المُحددّ على شريط الحالة
        Try
            If gv_data.CurrentRow Is Nothing Then Exit Sub

            Dim barcode As String = Convert.ToString(gv_data.CurrentRow.Cells("Col_Barcode").Value)
            If String.IsNullOrEmpty(barcode) Then Exit Sub

            ' البحث عن المنتج في قاعدة البيانات للحصول على الرصيد
            Dim dtProd As DataTable = (New DA_POS.DA_Products).SelectByBarcodeNo(New SELNOLOR.BR_Products With {.ProductBarcode = barcode})
            If dtProd.Rows.Count = 0 Then Exit Sub

            ' The balance comes from BalanceInStore with the product's Qty column, the same call
            ' the alternatives menu uses, so both displays agree.
            Dim qty As Double = BalanceInStore(barcode, dtProd.Rows(0)("Qty"))

            lbl_Error.Visible = True
            lbl_Error.Text = MessageHandler.ResManager.GetString("BalanceCurrentQty") & " " & CStr(qty)
        Catch ex As Exception
            Log_Error(Me.Text, "ShowCurrentLineBalance", ex)
        End Try
    End Sub


#End Region

#Region "PreSaved"
    ''' <summary>
    ''' Saves the grid as a sales or return invoice. Validation and an optional card payment come
    ''' first; then the master, every detail line, stock changes, an optional ticket link and
    ''' payment lines are written, and the DA_MasterInvoice transaction is committed. Everything
    ''' after the commit is post-commit work, and masterCommitted records which side of that
    ''' boundary a failure fell on. Once the loading form is shown, Finally closes it and re-enables
    ''' the window.
    ''' </summary>
    Sub SaveInvoice()
        ' Invalid input returns before the loading form appears or anything is written, with focus
        ' back on the barcode box.
        If Not IsValid() Then
            Txt_Barcode.Focus()
            Exit Sub
        End If

        ' ===== ROBUST SAVE FLOW (Linear & Safe) + Safe Stock =====
        ' ==========================================================
        ' 1. GATEKEEPER: VISA & VALIDATION
        ' ==========================================================

        ' Instrumentation: per-step timing + DB round-trip counter.
        Dim sw = Stopwatch.StartNew()
        ' Baseline of the connection's DB call counter; OnStep records each step's difference from
        ' it.
        Dim statsDataCalls = GeneralApp.Connection.DataCalls

        ' Each call stores the label as the last step reached, appends the elapsed time since the
        ' save started and the DB calls since the previous step, then moves the baseline. Example:
        ' a counter of 100 at start and 112 at the first step records master=12, and 115 at the
        ' next records lines=3.
        Dim OnStep As Action(Of String) =
            Sub(label)
                Save_LastLabel = label
                Save_StepElapsed.Add($"{label}={sw.ElapsedMilliseconds}ms")
                Save_DbElapsed.Add($"{label}={GeneralApp.Connection.DataCalls - statsDataCalls}")
                statsDataCalls = GeneralApp.Connection.DataCalls
            End Sub

        Dim lod As New Frm_Loading
        lod.lbl_Message.Text = UiText.T(" يرجى الانتظار، جاري الحفظ...")
        lod.Show(Me)
        ' The form stays disabled for the whole save so the cart cannot change while rows are
        ' being written.
        Me.Enabled = False

        ' visaSuccess starts True so non-card payments pass the gate below, visaStarted marks an
        ' approved card charge, and masterCommitted turns True only after the commit succeeds. The
        ' catch block combines the last two to choose its message.
        Dim visaSuccess As Boolean = True
        Dim visaStarted As Boolean = False
        Dim masterCommitted As Boolean = False

        ' Fresh business and data objects are created for each save, and the later steps of this
        ' method, including the tax transfer, read these same instances.
        Obj_BR_MasterInvoice = New SELNOLOR.BR_MasterInvoice
        Obj_DA_MasterInvoice = New DA_POS.DA_MasterInvoice
        Obj_BR_DetailsInvoice = New SELNOLOR.BR_DetailsInvoice
        Obj_DA_DetailsInvoice = New DA_POS.DA_DetailsInvoice

        Try
            ' This code treats pay type 3 in either field as a card payment. A charge is attempted
            ' only when card processing is enabled in config and IsCheckVisa is not already set.
            Dim IsVisaPayment As Boolean = ((CustomerPayType = 3) Or (PaymentType = 3))
            Dim requiresVisa As Boolean = IsVisaPayment And Not IsCheckVisa And config.IsVisaEnabled

            If requiresVisa Then
                lod.lbl_Message.Text = UiText.T(" يرجى الانتظار، جاري معالجة الدفع عبر الفيزا...")
                WriteLog($"[VISA TRY] Invoice No: {Lbl_InvoiceNo.Text}, Total: {Lbl_Total.Text}, Type: {If(RB_SalesBills.Checked, "Sale", "Refund")}")

                ' A sales invoice charges the total as a Sale, and any other type sends a Refund
                ' of the same total; VisaRefNo is later stored on the master and shown in
                ' messages.
                If RB_SalesBills.Checked Then
                    visaSuccess = ExecuteVisa.ExecutePaymentVISA(config, CDec(Lbl_Total.Text), "Sale", VisaRefNo, Lbl_InvoiceNo.Text)
                    ' "Approved"
                    VisaStatus = "مقبولة"
                Else
                    visaSuccess = ExecuteVisa.ExecutePaymentVISA(config, CDec(Lbl_Total.Text), "Refund", VisaRefNo, Lbl_InvoiceNo.Text)
                    ' "Refund"
                    VisaStatus = "مرتجع"
                End If

                If visaSuccess Then
                    visaStarted = True
                    WriteLog($"[VISA SUCCESS] Invoice No: {Lbl_InvoiceNo.Text}, RefNo: {VisaRefNo}, Status: {VisaStatus}")
                Else
                    WriteLog($"[VISA DECLINED/FAILED] Invoice No: {Lbl_InvoiceNo.Text}")
                End If
            End If

            ' If Visa required but failed/closed/ignore -> Stop here
            If Not visaSuccess Then
                ' A declined or failed charge ends the save before any database write and shows
                ' Btn_VisaSure; the Finally block still runs on this Exit Sub.
                lod.Close()
                Me.Enabled = True
                Btn_VisaSure.Visible = True
                Exit Sub
            End If

            ' ==========================================================
            ' 2. DATA PREPARATION & MASTER INVOICE
            ' ==========================================================
            With Obj_BR_MasterInvoice
                ' An update keeps the number shown in the label, and a new invoice takes
                ' GetMaxID's value. IsUpdate is reset below, so the next save starts as new.
                .InvoiceID = CInt(If(IsUpdate, Val(Lbl_InvoiceNo.Text), Obj_DA_MasterInvoice.GetMaxID()))
                .InvoiceDate = Dtp_Date.Value.Date
                .InvoiceTime = Date.Now
                .PrintNo = 0
                .UserID = ToInt(Cmb_Users.SelectedValue, 0)
                .PointNo = ToInt(Cmb_PointNo.SelectedValue, 0)
                .CompanyID = AppSession.CompanyID
                .BranchID = Frm_Login.BranchNumber
                .StoreID = ToInt(Cmb_Warehouse.SelectedValue, 0)
                .CustomerID = ToInt(Cmb_Customers.SelectedValue, 0)
                .Year = Dtp_Date.Value.Year
                .PayTypeID = CustomerPayType
                .TotalValue = Val(Lbl_Total.Text)
                ' The paid amount is the sum of the paid and change labels.
                .PayValue = Val(lbl_ValTotal.Text) + Val(lbl_ValChange.Text)
                .PointValue = 0
                .CurrancyID = ToInt(Cmb_CurrancyID.SelectedValue, 0)
                .TotalTax = Val(Lbl_Tax.Text)
                .TotalDiscount = Val(Lbl_Discount.Text)
                ' The stored type is 1 for sales and 2 for any other invoice, which here means a
                ' return.
                .InvoiceType = If(RB_SalesBills.Checked, 1, 2)
                .Cash = Valcash
                .Visa = Valvisa
                .Credit = Valcredit
                .OrderNo = Obj_DA_MasterInvoice.GetOrderNo
                .IsDeleviry = ISDelevery
                .VisaRefNo = VisaRefNo
                .VisaStatus = VisaStatus
            End With
            IsUpdate = False

            ' SAVE MASTER (ENTIRE INVOICE IN ONE TX) --------------------------

            Dim InsertResult As Integer
            Dim IsNewInvoice As Boolean = False
            ' Set of barcodes whose stock was already deducted in this save,
            ' to avoid double deduction on duplicate lines in the cart.
            Dim StockDeducted As New HashSet(Of String)
            ' Whether a master row already exists for this ID decides between Update and Insert,
            ' independent of IsUpdate. Only an insert counts as a new invoice for the stock logic
            ' below, and only a successful insert writes the ID back to the label.
            If Obj_DA_MasterInvoice.SelectByInvoiceID(Obj_BR_MasterInvoice).Rows.Count > 0 Then
                InsertResult = Obj_DA_MasterInvoice.Update(Obj_BR_MasterInvoice)
            Else
                IsNewInvoice = True
                InsertResult = Obj_DA_MasterInvoice.Insert(Obj_BR_MasterInvoice)
                If InsertResult > 0 Then
                    Lbl_InvoiceNo.Text = Obj_BR_MasterInvoice.InvoiceID.ToString()
                End If
            End If
            Dim obj_BR_Store As New SELNOLOR.BR_Store
            OnStep("master")
            ' ==========================================================
            ' 3. DETAILS INVOICE LOOP
            ' ==========================================================
            ' Cache the warehouse's IsMasterCasher flag across rows:
            ' Exists/SelectByID are read-only against the same store
            ' and were re-executed inside the loop for every grid row.
            Dim da_Store As New DA_POS.DA_Store
            Dim objBr_Mastore As New SELNOLOR.BR_MultiStore
            Dim objDA_MasterStore As New DA_POS.DA_MultiStore
            obj_BR_Store.ID = ToInt(Cmb_Warehouse.SelectedValue, 0)
            Dim isMasterCasher As Boolean
            ' The warehouse flag is read once per store ID and kept in _storeIsMaster, which lives
            ' beyond this call, so later saves reuse it. A missing store row counts as not master.
            If Not _storeIsMaster.TryGetValue(obj_BR_Store.ID, isMasterCasher) Then
                Dim ds As DataTable = da_Store.SelectByID(obj_BR_Store)
                isMasterCasher = ds.Rows.Count > 0 AndAlso CBool(ds.Rows(0)("IsMasterCasher"))
                _storeIsMaster(obj_BR_Store.ID) = isMasterCasher
            End If

            ' One pass per grid row: fill the detail object, adjust stock when InsertResult is
            ' positive, then Update the detail when the row has an SInvoiceID other than -1 and
            ' holdID is -1, otherwise Insert it. Each detail write overwrites InsertResult, so
            ' from the second row on the stock gate reads the previous row's result, and after the
            ' loop it holds the last row's result.
            For i As Integer = 0 To gv_data.Rows.Count - 1
                Dim Drow = gv_data.Rows(i)

                ' Prepare Object
                With Obj_BR_DetailsInvoice
                    ' The same Obj_BR_DetailsInvoice instance is refilled for each row, so after
                    ' the loop it holds the last row, and that instance is what the tax transfer
                    ' receives.
                    .SInvoiceID = Obj_BR_MasterInvoice.InvoiceID
                    .SPrintNo = 0
                    .SBranchID = Frm_Login.BranchNumber
                    .ProductBarcode = CStr(Drow.Cells("Col_Barcode").Value)
                    .Price = CDbl(Drow.Cells("Col_SellPrice").Value)

                    .Qty = CDbl(Drow.Cells("Col_Qty").Value)
                    .ProductCost = 0
                    .DiscountPer = CDbl(Drow.Cells("Col_DiscountPer").Value)
                    .TaxPer = CDbl(Drow.Cells("Col_Tax").Value)
                    .TaxValue = CDbl(Drow.Cells("Col_TaxValue").Value)
                    .serial = CDbl(Drow.Cells("Col_ID").Value)
                    .PtoductsDesc = CStr(Drow.Cells("Col_ItemName").Value)
                    .ServicePer = 0
                    .GroupID = CInt(Drow.Cells("Col_GroupID").Value)
                    .SellPrice = CDbl(Drow.Cells("Col_SellPrice").Value)
                    .Cost = CDbl(Drow.Cells("Col_Cost").Value)
                    .IndexRow = CInt(Drow.Cells("Col_IndexRow").Value)
                    ' Offer columns go through Val, so empty or non-numeric text gives 0, while
                    ' the CDbl and CInt conversions on the other cells throw on empty cells and
                    ' send the save to the catch block.
                    .OfferQty = Val(Convert.ToString(Drow.Cells("Col_OfferQty").Value))
                    .OfferPrice = Val(Convert.ToString(Drow.Cells("Col_OfferPrice").Value))
                    .Total = CDbl(Drow.Cells("Col_Total").Value)
                    .DisVal = CDbl(Drow.Cells("Col_DisVal").Value)

                    ' Sales lines store a zero return quantity; return lines take Col_ReurnQty,
                    ' with DBNull read as 0, and the Col_Check tick.
                    If RB_SalesBills.Checked Then
                        .ReurnQty = 0
                        .IsReturnCheck = False
                    Else
                        .ReurnQty = CDbl(If(IsDBNull(Drow.Cells("Col_ReurnQty").Value), 0, Drow.Cells("Col_ReurnQty").Value))
                        .IsReturnCheck = CBool(Drow.Cells("Col_Check").Value)
                    End If

                End With

                '==================================================
                'لتحديث الكمية في المخزن
                ' And if IsMasterCasher (Execute Sales/Return)
                If InsertResult > 0 Then
                    ' Quantity is read with Val here, so non-numeric text gives 0 for stock even
                    ' though the detail itself uses CDbl.
                    Dim barcodeInvoice = Drow.Cells("Col_Barcode").Value.ToString
                    Dim qtyVal As Double = Val(Drow.Cells("Col_Qty").Value)

                    If RB_SalesBills.Checked Then
                        ' Master-cashier warehouses adjust product stock directly, and other
                        ' warehouses go through the per-store multi-store rows.
                        If isMasterCasher Then
                            Obj_BR_Products = New SELNOLOR.BR_Products
                            Obj_DA_Products = New DA_POS.DA_Products
                            With Obj_BR_Products
                                .ProductBarcode = barcodeInvoice
                                .InvoiceNo = CInt(Lbl_InvoiceNo.Text.Trim)
                                ' Subtract the previous SalePrint so re-saves
                                ' don't double deduct stock. On a new invoice the
                                ' first line of each barcode uses oldQty = 0;
                                ' duplicate lines of the same barcode read it
                                ' from the database (set tracking).
                                Dim oldQty As Double = If(IsNewInvoice AndAlso StockDeducted.Add(barcodeInvoice), 0,
                                    Obj_DA_Products.GetOldQtyFromSale(Obj_BR_Products))
                                ' Only the change is sent: a re-saved line of 5 whose earlier save
                                ' recorded 3 sends 2, and lowering it to 1 sends -2. Because
                                ' AndAlso short-circuits, StockDeducted is touched only for new
                                ' invoices.
                                .SaleQty = qtyVal - oldQty
                                Obj_DA_Products.UpdateSaleQty(Obj_BR_Products, True)
                            End With
                        Else ' لكل الاصناف في المخزن
                            ' As above, only the change since the last save of this invoice is deducted.
                            objBr_Mastore.SaleQty = qtyVal - If(IsNewInvoice AndAlso StockDeducted.Add(barcodeInvoice), 0,
                                New DA_POS.DA_Products().GetOldQtyFromSale(New SELNOLOR.BR_Products With {.ProductBarcode = barcodeInvoice, .InvoiceNo = CInt(Lbl_InvoiceNo.Text.Trim)}))
                            ' The same delta rule as the master-cashier branch applies here, and
                            ' the shared set makes duplicate lines behave alike in both branches.
                            objBr_Mastore.Barcodeno = barcodeInvoice
                            objBr_Mastore.Storeid = ToInt(Cmb_Warehouse.SelectedValue, 0)

                            ' When the check returns rows, the existing store record receives the
                            ' delta; otherwise a new row is inserted for this barcode and store.
                            Dim dtCheckStoreQty = objDA_MasterStore.CheckStorQtyLessThanOREqualQty(objBr_Mastore, True)
                            If dtCheckStoreQty.Rows.Count > 0 Then
                                objDA_MasterStore.UpdateSaleQty(objBr_Mastore, True)
                            Else
                                ' The new row starts at minus the full line quantity, not the
                                ' delta (2 sold gives -2), with all costs zero.
                                objBr_Mastore.Quantity = (qtyVal) * -1
                                objBr_Mastore.Firstcost = 0
                                objBr_Mastore.Lastcost = 0
                                objBr_Mastore.Cost = 0
                                objDA_MasterStore.Insert(objBr_Mastore, True)
                            End If
                        End If
                    Else ' Return Bills Logic
                        ' Only ticked return lines change stock, although unticked ones are still
                        ' saved as details.
                        If CBool(Drow.Cells("Col_Check").Value) Then
                            Dim QtyReturn = Val(Drow.Cells("Col_ReurnQty").Value)

                            If isMasterCasher Then
                                Obj_BR_Products = New SELNOLOR.BR_Products
                                Obj_DA_Products = New DA_POS.DA_Products
                                With Obj_BR_Products
                                    .ProductBarcode = barcodeInvoice
                                    .InvoiceNo = CInt(Lbl_InvoiceNo.Text.Trim)
                                    ' خصم الفرق * -1
                                    .SaleQty = (QtyReturn - Obj_DA_Products.GetOldQtyFromRSale(Obj_BR_Products)) * -1
                                    Obj_DA_Products.UpdateSaleQty(Obj_BR_Products, True)
                                End With
                            Else 'لبقية الاصناف المخزنة
                                Dim objBr_Product As New SELNOLOR.BR_Products
                                objBr_Product.ProductBarcode = barcodeInvoice
                                objBr_Product.InvoiceNo = CInt(Lbl_InvoiceNo.Text.Trim)
                                ' حساب الفرق * -1 التعديل عليه للضرب
                                objBr_Mastore.SaleQty = (QtyReturn - New DA_POS.DA_Products().GetOldQtyFromRSale(objBr_Product)) * -1
                                objBr_Mastore.Barcodeno = barcodeInvoice
                                objBr_Mastore.Storeid = ToInt(Cmb_Warehouse.SelectedValue, 0)
                                objDA_MasterStore.UpdateSaleQty(objBr_Mastore, True)
                            End If
                        End If

                    End If

                End If
                '- - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - 
                If Drow.Cells("Col_SInvoiceID").Value.ToString <> "-1" AndAlso holdID = "-1" Then
                    'عند تعديل فاتوره مباعه
                    InsertResult = Obj_DA_DetailsInvoice.Update(Obj_BR_DetailsInvoice)
                Else
                    ' عند اضافه فاتوره جديده
                    InsertResult = Obj_DA_DetailsInvoice.Insert(Obj_BR_DetailsInvoice)
                End If
            Next
            ' ربط الباركود مع تكت الباركود
            ' ==========================================================
            ' حفظ العلاقه بين فاتوره الباركود وفاتوره البيع
            ' فقط إذا كان لها رقم هولد (Ticket ID)

            If holdID <> "-1" Then
                ' Linking the hold ticket has its own Try, so a failure here is only logged and
                ' the save still reaches the commit.
                Try
                    ' Bind Barber Ticket to Invoice
                    Dim objBarberHist As New SELNOLOR.BR_BarberHistory
                    objBarberHist.InvoiceID = Obj_BR_MasterInvoice.InvoiceID ' الرقم الجديد (أو المحدث)
                    objBarberHist.HoldID = holdID      ' رقم التكت القادم من الشاشه
                    Obj_DA_DetailsInvoice.Insert_BarberHistory(objBarberHist)
                Catch ex As Exception
                    ' Log the failure, don't block save
                    WriteLog($"[BARBER EXCEPTION] HoldID: {holdID}, Error: {ex.Message}")
                End Try
            End If
            ' Step markers separate the timing of the row loop from the payment lines and commit
            ' that follow.
            OnStep("lines")
            ' Payment lines are written only for sales and only when _paymentLinesReady is set,
            ' using the master's connection and transaction, which are committed just below.
            If RB_SalesBills.Checked AndAlso _paymentLinesReady Then
                DA_PaymentMethods.SaveInvoicePayments(
                    DA_POS.DA_MasterInvoice.Con, DA_POS.DA_MasterInvoice.tra,
                    Obj_BR_MasterInvoice.InvoiceID, Obj_BR_MasterInvoice.BranchID,
                    CustomerPayType, CDec(Val(Lbl_Total.Text)), CDec(Valvisa), CDec(Valcredit), NonCashMethodID, _nonCashLines)
            End If

            Try
                ' masterCommitted is set only after Commit returns, so a commit failure is still
                ' handled as nothing saved.
                DA_POS.DA_MasterInvoice.tra.Commit()
                masterCommitted = True
                WriteLog($"[DB COMMIT SUCCESS] Invoice Saved: {Obj_BR_MasterInvoice.InvoiceID}")
            Catch innerSqlEx As Exception
                ' On commit failure the save is aborted and rethrown with the original as inner
                ' exception, whose message the outer catch appends to the log.
                InsertResult = 0
                DA_POS.DA_MasterInvoice.AbortSave()
                Throw New Exception(UiText.T("فشل تثبيت المعاملة المالية في قاعدة البيانات (Commit Failed)"), innerSqlEx)
            Finally
                ' Runs after both success and failure: disposes the command, passes the connection
                ' to OpenAndCloseConn, then disposes the transaction.
                DA_POS.DA_MasterInvoice.cmd.Dispose()
                OpenAndCloseConn(DA_POS.DA_MasterInvoice.Con, DA_POS.DA_MasterInvoice.cmd)
                DA_POS.DA_MasterInvoice.tra.Dispose()
            End Try
            ' The sale or return is stored, so the home screen's tiles refresh now.
            AppEvents.NotifySalesDataChanged()

            ' ==========================================================
            ' 8. POST-COMMIT ACTIONS (Non-Critical)
            ' ==========================================================
            Dim paymentid = PaymentType
            ' Payment Handling (Credit for the invoice amount)
            If paymentid = 2 Or paymentid = 4 Then
                ' For pay types 2 and 4 with ISChecedCredit set, a modal receipt voucher opens
                ' pre-filled with the invoice number, customer and total, and the save waits until
                ' it closes.
                If ISChecedCredit = True Then
                    Dim f As New Frm_ReceiptVoucher
                    f.InvoiceNo = Lbl_InvoiceNo.Text
                    f.CustomerNo = ToInt(Cmb_Customers.SelectedValue, 0)
                    f.TotalInv = Val(Lbl_Total.Text)

                    f.ShowDialog()
                End If
            End If
            ' From here on the invoice is committed, so any exception leads to the after-commit
            ' warning; the tax transfer then receives the master and the detail object holding the
            ' last grid row.
            OnStep("committed")
            ' Tax Integration (Post-Commit)
            TransferInvoicesToTax(Obj_BR_MasterInvoice, Obj_BR_DetailsInvoice)
            OnStep("tax")

            ' Print Logic
            If DtPermissions.Rows.Count > 0 AndAlso CBool(DtPermissions.Rows(0)("PrintBills")) Then
                ' Printing needs both the PrintBills permission and the print-after-save box.
                ' Delivery invoices print at once and open the cash drawer; others are queued with
                ' their hold ID.
                If Cb_PrintAfterSave.Checked Then
                    CustPhone = lbl_Phone.Text
                    CustAddress = lbl_adress.Text

                    If ISDelevery Then
                        PrintInvoice(Lbl_InvoiceNo.Text, holdID)
                        OpenCashdrawer()
                    Else
                        InvoicePrintQueue.Enqueue(Lbl_InvoiceNo.Text, holdID)
                    End If
                End If
            End If
            OnStep("printed")

            ' Sales Posting (Post-Commit - Fail Safe)
            If RB_SalesBills.Checked Then
                ' Accounting posting runs for sales only, while external transactions are saved
                ' for both sales and returns when UseExternal is on.
                AccountingPosting.Post("SALE", Obj_BR_MasterInvoice.InvoiceID, Obj_BR_MasterInvoice.BranchID)
            End If

            If AccountingPosting.UseExternal() Then
                If RB_SalesBills.Checked Then
                    SaveTransaction()
                Else
                    SaveTransactionReturn()
                End If
            End If

            OnStep("posted")
            ' The form is reset through IsClear before the feedback below, whatever InsertResult
            ' holds.
            IsClear()

            ' ==========================================================
            ' Final Feedback
            ' ==========================================================
            If InsertResult > 0 Then
                ' A positive InsertResult, the last detail write's result, shows total and change
                ' on both screens, plays the pay sound and shows a toast; otherwise the save
                ' button gets an error and a modal message appears.
                TotalAndChangeVisible(True)
                Obj_Frm_CustomerDisplay.TotalAndChangeVisible(True, lbl_TxtTotal.Text, lbl_ValTotal.Text, lbl_TxtChange.Text, lbl_ValChange.Text)
                lbl_Error.Text = MessageHandler.ResManager.GetString("SaveDone")
                Try
                    ' A missing or unplayable sound file is logged and does not affect the saved
                    ' invoice.
                    ' A missing file is skipped: Mono plays in the background and its failure would end the process.
                    If IO.File.Exists(Application.StartupPath & "\sounds\" & "Pay.wav") Then My.Computer.Audio.Play(Application.StartupPath & "\sounds\" & "Pay.wav", AudioPlayMode.Background)
                Catch ex As Exception
                    Log_Error(Text, "SaveInvoice.Sound", ex)
                End Try
                OnStep("done")
                Toast.Success(Me, UiText.T("تم إغلاق الفاتورة ") & CStr(Obj_BR_MasterInvoice.InvoiceID))
            Else
                lbl_Error.Text = MessageHandler.ResManager.GetString("SaveOperationNotDone")
                ErrorControls.SetError(Btn_Save, MessageHandler.ResManager.GetString("SaveOperationNotDone"))

                Dim frm_mess As New Frm_Message(MessageHandler.ResManager.GetString("SaveOperationNotDone"), MessageHandler.ResManager.GetString("ErrorInAdd"), False, "", False)
                frm_mess.ShowDialog()
            End If

            Txt_Barcode.Focus()

        Catch ex As Exception
            ' Detailed Error Logging
            Dim errorMsg = $"[CRITICAL EXCEPTION] InvoiceNo: {Lbl_InvoiceNo.Text}, committed={masterCommitted}, Branch={Frm_Login.BranchNumber}, Point={Convert.ToString(Cmb_PointNo.SelectedValue)}, Store={Convert.ToString(Cmb_Warehouse.SelectedValue)}, PayType={PaymentType}, Error: {ex.Message}, StackTrace: {ex.StackTrace}"
            ' The inner message is appended because a failed commit is rethrown with the database
            ' error as its inner exception.
            If ex.InnerException IsNot Nothing Then
                errorMsg &= $" | Inner: {ex.InnerException.Message}"
            End If
            WriteLog(errorMsg)

            ' Only an uncommitted save is aborted; once committed, the data stays.
            If Not masterCommitted Then DA_POS.DA_MasterInvoice.AbortSave()

            ' The master commit happens BEFORE the later post-commit phases.
            ' So a failure covers two distinct cases:
            '   A) we failed before the commit → nothing was saved.
            '   B) we failed after the commit → only the rest didn't complete; the invoice was saved.
            ' We distinguish them and tell the cashier exactly what happened.
            If visaStarted AndAlso Not masterCommitted Then
                ' This is shown when the card step succeeded but the failure came before the
                ' commit.
                Dim msg As String =
                    String.Format("تنبيه حرج جداً للـكـاشـيـر!{0}{1}", vbCrLf, vbCrLf) &
                    String.Format("تم سحب المبلغ بنجاح عبر جهاز الفيزا (رقم المرجع: {0}) ولكن حـدث خـطـأ مـفـاجـئ مـنـع حـفـظ الـفـاتـورة عـلـى الـنـظـام!{1}{2}", VisaRefNo, vbCrLf, vbCrLf) &
                    String.Format("الرجاء عـدم إعـادة الـمـحـاولـة وتصوير هذه الشاشة ومراجعة الدعم الفني فوراً لحسابات الفيزا.{0}{1}", vbCrLf, vbCrLf) &
                    String.Format("تفاصيل الخطأ: {0}", ex.Message)
                ' Card approved but nothing committed: a blocking error shows the reference number
                ' and tells the cashier not to retry.
                MessageBox.Show(msg, UiText.T("خطأ خطير في مزامنة الدفع والبيانات"), MessageBoxButtons.OK, MessageBoxIcon.Error)
            ElseIf masterCommitted Then
                ' Case B: invoice committed, failure was in a later step.
                Log_Error(Text, "SaveInvoice/AfterCommit", ex)
                ' Committed but a later step failed: the warning names the saved invoice number
                ' and the error.
                MessageBox.Show(UiText.T("حُفظت الفاتورة ") & Lbl_InvoiceNo.Text & UiText.T("، لكن تعذّرت خطوة بعد الحفظ:") & Environment.NewLine & ex.Message, UiText.T("حفظ الفاتورة"), MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, UiText.MsgRtl)
            Else
                ' Case A: nothing was committed.
                ShowError(Text, "SaveInvoice", ex, UiText.T("حفظ الفاتورة (لم يُحفظ شيء والسلّة كما هي)"))
            End If
        Finally
            ' Runs on every path out of the Try, including the declined-card exit, so the window
            ' is re-enabled after both success and failure.
            lod.Close()
            Me.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Appends one line, prefixed with the date and time to the second, to
    ''' Logs\POS_Log_yyyy_MM_dd.txt under the data folder, creating the folder when needed. The file
    ''' is opened and closed on each call, so each day gets its own file, and any failure is
    ''' swallowed.
    ''' </summary>
    Private Sub WriteLog(ByVal message As String)
        Try
            ' Location: Logs\POS_Log_{Date}.txt in the data folder
            Dim logDir = AppPaths.DataFolder("Logs")
            If Not System.IO.Directory.Exists(logDir) Then
                IO.Directory.CreateDirectory(logDir)
            End If

            Dim logPath = IO.Path.Combine(logDir, $"POS_Log_{Date.Today:yyyy_MM_dd}.txt")
            Using writer As New StreamWriter(logPath, True, System.Text.Encoding.UTF8)
                writer.WriteLine($"{Date.Now:yyyy-MM-dd HH:mm:ss} -> {message}")
            End Using
        Catch
            ' Ignore logging errors to prevent crashing the main flow
        End Try
    End Sub

#End Region

End Class
