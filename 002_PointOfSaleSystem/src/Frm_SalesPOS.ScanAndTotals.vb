' Turns scanned barcodes into lines of the sale grid and recomputes the invoice totals. FillData
' resolves a barcode (a flavor barcode to its master barcode, a 13-character scale barcode to a
' 7-character product plus a weight or price through ChkIsScale, and a leading "+" to a quantity
' for the selected line). It then either inserts a new row at the top of the grid's DataTable,
' built from GetTable's schema, or updates the matching line, and finishes with SumTotal. SumTotal
' walks the grid rows to get raw line totals, spreads the invoice discount over them, splits tax
' by each line's inclusive flag and fills the total, tax and discount labels. Form-level state
' (IsScaleQty, PlusQty, RowIndex, IsLoop) carries values between these calls, and the customer
' display is refreshed from the same table.
Partial Class Frm_SalesPOS
    Inherits Frm_Design
#Region "Functions"
#Region "Functions-Scale"
#End Region
#Region "Functions-Validation"
#End Region
#Region "Functions-Data"
    ''' <summary>
    ''' Builds the empty schema used when the grid has no bound table yet; FillData writes these
    ''' column names verbatim (including the spellings ReurnQty and PtoductsDesc), so renaming a
    ''' column here breaks those writes.
    ''' </summary>
    Public Function GetTable() As DataTable
        Dim T As New DataTable
        T.Columns.Add("ID", System.Type.GetType("System.Int32"))
        T.Columns.Add("ProductBarcode", System.Type.GetType("System.String"))
        T.Columns.Add("ItemName", System.Type.GetType("System.String"))
        T.Columns.Add("SellPrice", System.Type.GetType("System.Double"))
        T.Columns.Add("Qty", System.Type.GetType("System.Double"))
        T.Columns.Add("ReurnQty", System.Type.GetType("System.Double"))
        T.Columns.Add("Total", System.Type.GetType("System.Double"))
        T.Columns.Add("Tax", System.Type.GetType("System.Double"))
        T.Columns.Add("TaxValue", System.Type.GetType("System.Double"))
        T.Columns.Add("Cost", System.Type.GetType("System.Double"))
        T.Columns.Add("DiscountPer", System.Type.GetType("System.Double"))
        T.Columns.Add("GroupID", System.Type.GetType("System.Int32"))
        T.Columns.Add("SInvoiceID", System.Type.GetType("System.Int32"))
        T.Columns.Add("SPrintNo", System.Type.GetType("System.Int32"))
        T.Columns.Add("SBranchID", System.Type.GetType("System.Int32"))
        T.Columns.Add("Price", System.Type.GetType("System.Double"))
        T.Columns.Add("ProductCost", System.Type.GetType("System.Double"))
        T.Columns.Add("TaxPer", System.Type.GetType("System.Double"))
        T.Columns.Add("serial", System.Type.GetType("System.Int32"))
        T.Columns.Add("PtoductsDesc", System.Type.GetType("System.String"))
        T.Columns.Add("ServicePer", System.Type.GetType("System.Double"))
        T.Columns.Add("IndexRow", System.Type.GetType("System.Int32"))
        T.Columns.Add("OfferQty", System.Type.GetType("System.Double"))
        T.Columns.Add("OfferPrice", System.Type.GetType("System.Double"))
        T.Columns.Add("Recycle", System.Type.GetType("System.Boolean"))
        T.Columns.Add("DisVal", System.Type.GetType("System.Double"))
        T.Columns.Add("TaxMode", System.Type.GetType("System.Int32"))
        ' The price-level column takes its name from LevelColumn rather than a literal, so it
        ' follows whatever name MarkNewLineLevel writes to.
        T.Columns.Add(LevelColumn, GetType(System.Int32))
        Return T
    End Function
    ''' <summary>
    ''' Precondition: dt must have at least one row, because row 0 is read before any count check
    ''' (FillData only calls this after confirming rows). Returns True only for a recognised scale
    ''' barcode; otherwise the function keeps its default False.
    ''' </summary>
    Public Function ChkIsScale(BarcodeNo As String, ByVal dt As DataTable) As Boolean
        Dim ChkIsScales As Object = dt.Rows(0)("IsScale")
        Dim ChkIsScaleBool = If(IsDBNull(ChkIsScales), False,
                        CBool(ChkIsScales))
        ' All three conditions must hold: one of the listed prefixes, exactly 13 characters, and a
        ' product whose IsScale flag is set (DBNull counts as not set).
        If (BarcodeNo.StartsWith("25") Or BarcodeNo.StartsWith("24") Or BarcodeNo.StartsWith("23") Or BarcodeNo.StartsWith("22") Or BarcodeNo.StartsWith("21") Or BarcodeNo.StartsWith("0000000")) And
            BarcodeNo.Length = 13 And ChkIsScaleBool = True Then
            Dim IsPrice As Boolean = False
            Dim ConversionFactor As Integer = 1
            Try
                Dim myDA_ScaleSettings As New DA_POS.DA_ScaleSettings
                ' Scale settings are looked up by the first two characters. If the lookup throws,
                ' the error is logged and the code carries on with IsPrice False, so the barcode
                ' is read as a quantity.
                Dim dtScaleSetting As DataTable = myDA_ScaleSettings.SelectByClassType(BarcodeNo.Substring(0, 2))
                If dtScaleSetting.Rows.Count > 0 Then
                    IsPrice = CBool(dtScaleSetting.Rows(0)("ScalePrice").ToString)
                    ConversionFactor = dtScaleSetting.Rows(0)("ConversionFactor").ToString
                End If
            Catch ex As Exception
                Log_Error("Frm_SalesPOS", "ChkIsScale", ex)
            End Try
            Dim Qty As Double = 0
            If IsPrice = True Then
                If BarcodeNo.Substring(1, 7) <> "0000000" Then
                    If dt.Rows.Count > 0 Then
                        ' Price-embedded barcode: characters 7 to 11 are read in thousandths and
                        ' divided by the sell price to get a quantity, e.g. "01234" gives 1.234,
                        ' which divided by a sell price of 0.5 is 2.468, rounded to three
                        ' decimals.
                        Qty = (BarcodeNo.Substring(7, 5) * 0.001 / Val(dt.Rows(0)("SellPrice").ToString)).ToString("N" & 3)
                        dt(0)("Qty") = Qty
                        ' IsScaleQty is a form-level flag that tells FillData to take the quantity
                        ' from the product row instead of 1; FillData clears it after use.
                        IsScaleQty = True
                    End If
                Else
                    'Price Barcode
                    If dt.Rows.Count > 0 Then
                        ' The embedded amount is treated as tax-inclusive and reduced to a pre-tax
                        ' price, e.g. 11.5 with P_Tax 0.15 gives 11.5 / 1.15 = 10.
                        dt(0)("P_Price1") = BarcodeNo.Substring(7, 5) * 0.001 / (dt(0)("P_Tax") + 1)
                    End If
                End If
                IsScalePrice = True
            Else
                Dim Scales As String = ""
                If BarcodeNo.Substring(0, 7) <> "0000000" Then
                    ' Weight barcode: the same five characters in thousandths become the quantity,
                    ' e.g. "00750" gives 0.750.
                    Qty = (BarcodeNo.Substring(7, 5) * 0.001).ToString("N" & 3)
                    If dt.Rows.Count = 0 Then
                        Qty = IIf(BarcodeNo.IndexOf("*") = -1, IIf(Scales = "", 1, Scales), Val(BarcodeNo.Split("*")(0)))
                        ChkIsScaleBool = False
                    End If
                    dt(0)("Qty") = Qty
                    IsScaleQty = True
                Else 'Price Barcode
                    dt(0)("P_Price1") = BarcodeNo.Substring(7, 5) * 0.001 / (dt(0)("P_Tax") + 1)
                    Qty = IIf(Scales = "", 1, Scales)
                End If
            End If

            ' Returning True makes FillData switch to the 7-character product barcode and reuse
            ' dt, which now carries the scale quantity or price.
            ChkIsScale = True
        Else
        End If
    End Function
    ''' <summary>
    ''' Entry point for a scanned or typed barcode. Iscurrency True updates only the price of an
    ''' existing line. Every exception is logged and the barcode box cleared; nothing is rethrown.
    ''' </summary>
    Public Sub FillData(BarcodeNo As String, Optional ByVal Iscurrency As Boolean = False)
        Try
            TotalAndChangeVisible(False)
            Obj_Frm_CustomerDisplay.TotalAndChangeVisible(False, lbl_TxtTotal.Text, lbl_ValTotal.Text, lbl_TxtChange.Text, lbl_ValChange.Text)
            If Obj_BR_Products Is Nothing Then Obj_BR_Products = New SELNOLOR.BR_Products
            If Obj_DA_Products Is Nothing Then Obj_DA_Products = New DA_POS.DA_Products
            Dim dt As DataTable = Nothing
            'Scale
            Dim IsScaleBarcode As Boolean = False
            ' FLAVOR CODE
            Dim MyBR_ProductsFlavor As New SELNOLOR.BR_ProductsFlavor
            ' A flavor barcode is swapped for its master barcode for the product lookup, while
            ' BarcodeNo keeps the scanned value for the scale check below.
            MyBR_ProductsFlavor.ProductBarcode = BarcodeNo
            Dim MyDA_ProductsFlavor As New DA_POS.DA_ProductsFlavor
            Dim dtFlavor As DataTable = MyDA_ProductsFlavor.SelectByBarcodeNo(MyBR_ProductsFlavor)
            If dtFlavor IsNot Nothing AndAlso dtFlavor.Rows.Count > 0 Then
                Obj_BR_Products.ProductBarcode = dtFlavor.Rows(0)("MasterBarcode").ToString()
            Else
                Obj_BR_Products.ProductBarcode = BarcodeNo
            End If

            ' Any 13-character code is first tried as a scale barcode: its first 7 characters are
            ' looked up as the product. If that fails, the full barcode is restored so the normal
            ' lookup below uses it.
            If BarcodeNo.Length = 13 Then
                Dim ProductsBarcode As String = BarcodeNo.Substring(0, 7)
                Dim FullBarcode As String = Obj_BR_Products.ProductBarcode
                Obj_BR_Products.ProductBarcode = ProductsBarcode
                Dim dtscale = Obj_DA_Products.GetProductsByBarcode(Obj_BR_Products)
                If dtscale IsNot Nothing AndAlso dtscale.Rows.Count > 0 Then
                    If ChkIsScale(BarcodeNo, dtscale) Then
                        BarcodeNo = ProductsBarcode
                        dt = dtscale
                        IsScaleBarcode = True
                    End If
                End If
                If Not IsScaleBarcode Then Obj_BR_Products.ProductBarcode = FullBarcode
            End If
            ' The optimized lookup is tried first; only if it returns Nothing is the data layer
            ' queried, and a non-null result is cached under the same barcode so the next scan
            ' hits the cache.
            If dt Is Nothing Then
                ' ★ استخدام الدالة الجديدة مع fallback
                dt = GetProductByBarcodeOptimized(BarcodeNo)

                If dt Is Nothing Then
                    ' في حالة فشل الدالة الجديدة، استخدم الطريقة القديمة
                    dt = Obj_DA_Products.GetProductsByBarcode(Obj_BR_Products)
                    ' Cache النتيجة
                    If dt IsNot Nothing Then
                        CacheProductByBarcode(BarcodeNo, dt)
                    End If
                End If
            End If

            Dim _ClickPLus As Boolean = False
            ' When nothing matched and the text is "+N" (e.g. "+3"), N becomes PlusQty for the
            ' selected grid line. That line's barcode is fetched again and the line's quantity is
            ' later set to N rather than increased.
            If (dt Is Nothing OrElse dt.Rows.Count = 0) AndAlso gv_data.Rows.Count > 0 Then
                Dim v As String = Txt_Barcode.Text.Trim
                If v.Contains("+") AndAlso v.IndexOf("+") = 0 AndAlso v.Length > 1 Then
                    RowIndex = gv_data.SelectedRows(0).Index
                    Dim attr = v.Split("+")
                    PlusQty = Val(attr(1))
                    ' ✅ جلب الباركود من الموقع المخزن بدلاً من SelectedRows
                    Obj_BR_Products.ProductBarcode = gv_data.Rows(RowIndex).Cells("Col_Barcode").Value.ToString()
                    ' ★ استخدام الدالة الجديدة مع fallback
                    dt = GetProductByBarcodeOptimized(Obj_BR_Products.ProductBarcode)
                    If dt Is Nothing Then
                        dt = Obj_DA_Products.GetProductsByBarcode(Obj_BR_Products)
                        If dt IsNot Nothing Then
                            CacheProductByBarcode(Obj_BR_Products.ProductBarcode, dt)
                        End If
                    End If
                    _ClickPLus = True
                End If
            End If
            ' The inactive-item block applies only in sales mode and not to a "+N" change of an
            ' existing line; it shows the item name and returns before the grid is touched.
            If Not _ClickPLus AndAlso RB_SalesBills.Checked AndAlso DA_POS.DA_Products.IsInactive(dt) Then
                lbl_Error.Text = UiText.T("المادة غير فعّالة")
                Txt_Barcode.Text = String.Empty
                MessageBox.Show(Me, UiText.T("المادة غير فعّالة") & ": " & Convert.ToString(dt.Rows(0)("ItemName")),
                    Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning,
                    MessageBoxDefaultButton.Button1, UiText.MsgRtl)
                Txt_Barcode.Focus()
                Return
            End If

            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                PlaySoundAsync()

                Dim R As DataRow = dt.Rows(0)
                ' The unit price is the level price for this product multiplied by the current
                ' currency value.
                Dim CurrentSellPrice As Double = SellPriceForLevel(R) * VarCurrencyValue
                Dim BarcodeItemNumber As String = R("ProductBarcode").ToString
                Dim dt1 As DataTable = TryCast(gv_data.DataSource, DataTable)
                If dt1 Is Nothing Then dt1 = GetTable()
                Dim IsSearchBar As Boolean = False
                'chk existing in gv data
                If Not _ClickPLus Then
                    ' Finds an existing line for the same product so a repeat scan raises its
                    ' quantity. Deleted and detached rows are skipped, and RowIndex becomes the
                    ' table index, which later code also uses as the grid row index.
                    For i = 0 To dt1.Rows.Count - 1
                        Dim row1 = dt1.Rows(i)
                        If row1.RowState = DataRowState.Deleted OrElse row1.RowState = DataRowState.Detached Then Continue For
                        If Not IsDBNull(row1("ProductBarcode")) AndAlso row1("ProductBarcode").ToString.Trim <> "" Then
                            If row1("ProductBarcode").ToString.Trim = BarcodeItemNumber.Trim Then
                                IsSearchBar = True
                                RowIndex = i
                                Exit For
                            End If
                        End If
                    Next
                End If
                gv_data.SuspendLayout()

                ' Row TaxMode 1 forces tax-inclusive, 2 forces tax-exclusive, and 0 or a missing
                ' or null value falls back to the default setting.
                Dim taxMode As Boolean = PublicVariables.DefaultTaxInclusive
                Dim TaxModeValue As Integer = 0
                If dt.Columns.Contains("TaxMode") AndAlso Not IsDBNull(R("TaxMode")) Then
                    TaxModeValue = Convert.ToInt32(R("TaxMode"))
                End If
                Select Case TaxModeValue
                    Case 0 : taxMode = PublicVariables.DefaultTaxInclusive
                    Case 1 : taxMode = True
                    Case 2 : taxMode = False
                End Select

                If Not IsSearchBar And Not _ClickPLus Then
                    Dim newRow As DataRow = dt1.NewRow
                    newRow("ID") = R("ID")
                    newRow("ProductBarcode") = BarcodeItemNumber
                    newRow("ItemName") = R("ItemName")
                    newRow("SellPrice") = CurrentSellPrice
                    newRow("Price") = CurrentSellPrice
                    MarkNewLineLevel(newRow)
                    ' A scale barcode puts the weighed quantity on the new line; any other scan
                    ' starts at 1.
                    newRow("Qty") = If(IsScaleQty, Val(R("Qty")), 1)
                    newRow("ReurnQty") = 1
                    newRow("Total") = 0
                    newRow("Tax") = R("Tax")
                    newRow("TaxValue") = 0
                    newRow("TaxPer") = R("Tax")
                    If dt1.Columns.Contains("TaxMode") Then newRow("TaxMode") = taxMode
                    newRow("Cost") = R("Cost")
                    newRow("ProductCost") = R("Cost")
                    newRow("GroupID") = R("ProductsGroup")
                    newRow("SInvoiceID") = -1
                    newRow("SPrintNo") = 0
                    newRow("SBranchID") = 1
                    newRow("serial") = 0
                    newRow("PtoductsDesc") = R("ItemName")
                    newRow("ServicePer") = 0
                    newRow("IndexRow") = dt1.Rows.Count + 1
                    newRow("OfferQty") = 0
                    newRow("OfferPrice") = 0
                    newRow("Recycle") = "False"
                    newRow("Disval") = 0
                    newRow("DiscountPer") = 0
                    IsScaleQty = False

                    ' New lines go to the top of the table, which is why RowIndex is set to 0
                    ' after binding.
                    dt1.Rows.InsertAt(newRow, 0)

                    gv_data.DataSource = dt1
                    ' Under Mono a line added to a table the screen emptied gets no current row, which
                    ' the keypad's Done writes to; it takes the new line, as a first binding does.
                    If gv_data.CurrentRow Is Nothing Then gv_data.CurrentCell = gv_data.Rows(0).Cells("Col_ItemName")
                    RowIndex = 0
                    ' The inclusive flag is written to the grid cell as well, since SumTotal reads
                    ' Col_IsTaxInclusive from the grid, not the table.
                    If gv_data.Rows.Count > 0 AndAlso gv_data.Rows(0).Cells("Col_IsTaxInclusive") IsNot Nothing Then
                        gv_data.Rows(0).Cells("Col_IsTaxInclusive").Value = taxMode
                    End If
                Else
                    Dim row2 = dt1.Rows(RowIndex)

                    If Iscurrency Then
                        row2("SellPrice") = CurrentSellPrice
                        Iscurrency = False
                    Else
                        ' A positive PlusQty replaces the quantity. Otherwise the quantity grows
                        ' by 1 or by the scale weight, e.g. 2 plus a scan of 0.750 gives 2.75.
                        If PlusQty > 0 Then
                            row2("Qty") = PlusQty
                        Else
                            Dim Qty As Double = Val(row2("Qty"))
                            row2("Qty") = Qty + If(IsScaleQty, Val(R("Qty")), 1)
                            IsScaleQty = False
                        End If
                    End If
                    If dt1.Columns.Contains("IsTaxInclusive") Then row2("IsTaxInclusive") = taxMode
                    ' Total and TaxValue are zeroed because SumTotal recomputes them from quantity
                    ' and price.
                    row2("Total") = 0
                    row2("TaxValue") = 0
                    ' PlusQty is cleared here so the next plain scan adds instead of replacing.
                    PlusQty = 0
                    If gv_data.Rows(RowIndex).Cells("Col_IsTaxInclusive") IsNot Nothing Then
                        gv_data.Rows(RowIndex).Cells("Col_IsTaxInclusive").Value = taxMode
                    End If
                End If

                gv_data.ResumeLayout(True)
                gv_data.Refresh()

                ' ✅ التمرير التلقائي للصف المحدد
                If gv_data.Rows.Count > 0 AndAlso RowIndex < gv_data.Rows.Count Then
                    gv_data.Rows(RowIndex).Selected = True
                    gv_data.FirstDisplayedScrollingRowIndex = RowIndex
                End If

                Dim OrderQty As Double = Val(R("LimitsDemand"))
                Dim _Balance As Double = BalanceInStore(Convert.ToString(gv_data.Rows(RowIndex).Cells("Col_Barcode").Value), R("Qty"))
                ' The minimum-stock alarm fires when LimitsDemand is positive and stock left after
                ' this line's quantity is at or below it, e.g. balance 10, quantity 8, limit 2
                ' gives 2 <= 2.
                If OrderQty > 0 AndAlso ((_Balance - Val(gv_data.Rows(RowIndex).Cells("Col_Qty").Value)) <= OrderQty) Then
                    Btn_AlrmMsg.Visible = True
                    Console.Beep()
                    Console.Beep()
                    lbl_AlarmMsg.Visible = True
                    lbl_AlarmMsg.Text = If(PublicVariables.LanguageID = Languages.Arabic,
                                           UiText.T("تنبيه : لقد وصلت هذه المادة الى الحد الادني للطلب"),
                                           "Warn:You Have reach The Minimum Quantity For This Item")
                Else
                    Timer1.Enabled = False
                    Btn_AlrmMsg.Visible = False
                    lbl_AlarmMsg.Visible = False
                End If

                lbl_Error.Visible = True
                lbl_Error.Text = ResManager.GetString("BalanceCurrentQty") & " " & _Balance.ToString
                ' Totals are recomputed after the line change so the labels and the customer
                ' display match the grid.
                SumTotal()

                ErrorControls.Clear()
                ClearBarcodeAndFocus()

                ' قائمة العروض الجانبية
                If (_Balance - Val(gv_data.Rows(RowIndex).Cells("Col_Qty").Value)) < 0 Then
                    OfferAlternatives(Convert.ToString(gv_data.Rows(RowIndex).Cells("Col_Barcode").Value))
                End If
            Else
                ' Unknown barcode: the product search runs first. If IsSearchItem is still False
                ' after it, an error dialog opens, and confirming it calls FillData again with the
                ' same text.
                Btn_addProducts_Click(Nothing, Nothing, Txt_Barcode.Text.Trim)
                If Not IsSearchItem Then
                    Dim Bar As String = Txt_Barcode.Text.Trim
                    If Bar <> "" Then
                        lbl_Error.Text = ResManager.GetString("ItemNameIsNotExsist")
                        ErrorControls.SetError(Txt_Barcode, lbl_Error.Text)
                        Dim Obj_Frm_Message As New Frm_Message(lbl_Error.Text, ResManager.GetString("ErrorInIncomeBarcode"), True, Bar, False)
                        Obj_Frm_Message.ShowDialog()
                        If Obj_Frm_Message.Ok Then FillData(Bar)
                    End If
                    ClearBarcodeAndFocus()
                Else
                    IsSearchItem = False
                End If
            End If
            ' AcceptChanges commits pending row edits, removing rows marked Deleted and leaving
            ' the rest Unchanged, before the table is handed to the customer display.
            If PublicVariables.DisplayActive Then
                Dim gridTable As DataTable = TryCast(gv_data.DataSource, DataTable)
                If gridTable IsNot Nothing Then gridTable.AcceptChanges()
                Obj_Frm_CustomerDisplay.FillDataCustomerDisplay(gridTable, 0, Lbl_ProductsNo.Text, Lbl_Discount.Text, Lbl_Tax.Text, Lbl_Total.Text)
            End If

            ClearBarcodeAndFocus()
        Catch ex As Exception
            ClearBarcodeAndFocus()
            Log_Error(Me.Text, "FillData", ex)
        End Try
    End Sub
    ''' <summary>
    ''' تفريغ وتفعيل الباركود والمؤشر
    ''' </summary>
    Private Sub ClearBarcodeAndFocus()
        ' Select, then Clear, then Focus leaves the barcode box empty and ready for the next scan.
        Txt_Barcode.Select()

        Txt_Barcode.Clear()
        Txt_Barcode.Focus()
    End Sub
    Private Sub ResetBarcode()
        Txt_Barcode.Clear()
        Txt_Barcode.Focus()
    End Sub
    ''' <summary>
    ''' IsLoop is a re-entry guard: a nested call made while one is running returns at once. It is
    ''' reset after the Try block, so an exception does not leave it stuck on True.
    ''' </summary>
    Sub SumTotal()
        If IsLoop Then Exit Sub
        IsLoop = True
        Lbl_ProductsNo.Text = gv_data.Rows.Count.ToString
        Dim TotalTax As Double = 0
        Dim TotalAfterTax As Double = 0
        Dim Discount As Double = Val(Lbl_Discount.Text)
        ' حساب Rawsum الخام من قبل توزيع العروض
        Dim Rawsum As Double = 0

        gv_data.SuspendLayout()
        Try
            ' حساب Rawsum أولاً قبل أي حسابات تتأثر بالاجمالي النهائي
            Dim _OfferTotals = OfferLineTotals()
            For _i As Integer = 0 To gv_data.Rows.Count - 1
                Dim r As DataGridViewRow = gv_data.Rows(_i)
                If r.Cells("Col_Barcode").Value Is Nothing Then Continue For
                Dim _Bar As String = r.Cells("Col_Barcode").Value.ToString
                ' In returns mode the returned quantity drives the totals instead of the sold
                ' quantity.
                Dim _Qty As Double = IIf(RB_SalesBack.Checked, Val(r.Cells("Col_ReurnQty").Value), Val(r.Cells("Col_Qty").Value))
                Dim _Price As Double = Val(r.Cells("Col_SellPrice").Value)
                Dim _raw As Double = _Qty * _Price
                If _OfferTotals.ContainsKey(_i) Then _raw = _OfferTotals(_i)
                r.Cells("Col_Total").Value = _raw
                Rawsum += _raw
            Next

            ' معالجة خصم الفاتورة (يدوي أو تحميل) — Rawsum الآن صحيح
            If _loadedInvoiceDiscount >= 0 Then
                ' In returns mode, the loaded discount is scaled by returned value against
                ' original value, both after the offers. _discountScaled lets a switch back to
                ' sales restore the original amount.
                If RB_SalesBack.Checked Then
                    ' تحويل مؤقت لنسبة المرتجع
                    Dim origTotal As Double = 0
                    ' The original total uses sold quantity times price less each line's offer
                    ' amount, so that ReturnDiscount can scale the loaded discount to the returned
                    ' share.
                    For Each r As DataGridViewRow In gv_data.Rows
                        If r.Cells("Col_Barcode").Value Is Nothing Then Continue For
                        origTotal += Val(r.Cells("Col_Qty").Value) * Val(r.Cells("Col_SellPrice").Value) - Val(Convert.ToString(r.Cells("Col_OfferPrice").Value))
                    Next
                    Discount = PublicCls_Sales.ReturnDiscount(_loadedInvoiceDiscount, Rawsum, origTotal, VarCurrencyDecimalDigit)
                    _discountScaled = True
                ElseIf _discountScaled Then
                    ' استرجاع الخصم الأصلي عند العودة من المرتجع
                    Discount = _loadedInvoiceDiscount
                    _discountScaled = False
                End If
            End If
            ' عدّ البنود ذات الباركود
            Dim discountAllotted As Double = 0
            Dim FilledCount As Integer = 0
            ' The filled-line count tells the loop below which line is last, because that line
            ' receives the rounding remainder.
            For FC As Integer = 0 To gv_data.Rows.Count - 1
                If gv_data.Rows(FC).Cells("Col_Barcode").Value IsNot Nothing Then FilledCount += 1
            Next
            Dim FilledIdx As Integer = 0
            Dim IsLastRow As Boolean = False
            For i = 0 To gv_data.Rows.Count - 1
                Dim Row = gv_data.Rows(i)
                If Row.Cells("Col_Barcode").Value Is Nothing Then Continue For
                FilledIdx += 1
                IsLastRow = (FilledIdx = FilledCount)
                ' In returns mode, this is the returned quantity. It is used only for the
                ' unit price, and zero is divided as 1.
                Dim Qty As Double = IIf(RB_SalesBack.Checked, Val(Row.Cells("Col_ReurnQty").Value), Val(Row.Cells("Col_Qty").Value))
                Dim TaxPer = Val(Row.Cells("Col_TaxPer").Value)

                Dim Total = Val(Row.Cells("Col_Total").Value)
                Dim DiscountValue As Double = 0
                ' The discount is split in proportion to each raw total and rounded, and the last
                ' line takes what is left so the shares add up exactly: a discount of 10 over
                ' three lines of 30 gives 3.33, 3.33 and 3.34.
                If Discount > 0 AndAlso Rawsum > 0 Then
                    If IsLastRow Then
                        DiscountValue = Discount - discountAllotted
                    Else
                        DiscountValue = (Total / Rawsum) * Discount
                        DiscountValue = Math.Round(DiscountValue, VarCurrencyDecimalDigit)
                        discountAllotted += DiscountValue
                    End If
                    Row.Cells("Col_DisVal").Value = DiscountValue
                    ' Every line shows the same invoice-wide percentage, e.g. 10 of a raw sum of
                    ' 90 gives 11.11.
                    Row.Cells("Col_DiscountPer").Value = Math.Round((Discount / Rawsum) * 100, 2)
                Else
                    Row.Cells("Col_DisVal").Value = 0
                    Row.Cells("Col_DiscountPer").Value = 0
                End If
                Dim Net As Double = Total - DiscountValue
                Dim NetBeforeTax As Double = 0
                Dim TaxOnThis As Double = 0

                ' قراءة نوع السعر من الصف أو من الإعداد الافتراضي
                Dim isTaxInclusive As Boolean = PublicVariables.DefaultTaxInclusive
                Dim RowTaxMode As Integer = 0
                If Row.Cells("Col_IsTaxInclusive").Value IsNot Nothing Then
                    isTaxInclusive = Convert.ToBoolean(Row.Cells("Col_IsTaxInclusive").Value)
                End If

                ' حساب الصافي (Net) بناءً على نوع السعر
                Dim FNet As Double = 0
                ' Inclusive: tax is taken out of the net, e.g. 115 at 15% gives 100 before tax and
                ' 15 tax. Exclusive: tax is added, e.g. 100 gives 15 tax and 115.
                If isTaxInclusive Then
                    ' الإجمالي يشمل الضريبة - نستخرج الصافي
                    NetBeforeTax = Net / (1 + (TaxPer / 100))
                    TaxOnThis = Net - NetBeforeTax
                    FNet = Net
                Else
                    ' الإجمالي لا يشمل الضريبة - نضيف الضريبة
                    NetBeforeTax = Net
                    TaxOnThis = NetBeforeTax * (TaxPer / 100)
                    FNet = Net + TaxOnThis
                End If

                ' The stored line total is after tax but before the line's discount share, since
                ' the discount is added back to FNet.
                Row.Cells("Col_Total").Value = Math.Round(FNet + DiscountValue, VarCurrencyDecimalDigit)

                ' The unit price is the pre-tax net divided by quantity, with zero quantity
                ' treated as 1 to avoid dividing by zero.
                Row.Cells("Col_Price").Value = Math.Round(NetBeforeTax / If(Qty = 0, 1, Qty), VarCurrencyDecimalDigit)
                Row.Cells("Col_TaxValue").Value = Math.Round(TaxOnThis, VarCurrencyDecimalDigit)

                Dim UseRow As Boolean = False
                ' Only lines that count go into the invoice totals: every line in sales mode, and
                ' only ticked lines (Col_Check) in returns mode.
                If RB_SalesBills.Checked Then
                    UseRow = True
                ElseIf RB_SalesBack.Checked Then
                    If Convert.ToBoolean(Row.Cells("Col_Check").Value) Then UseRow = True
                End If
                If UseRow Then
                    TotalTax += TaxOnThis
                    TotalAfterTax += FNet
                End If
            Next

            ' An empty grid clears the discount, so a later invoice does not inherit it.
            If gv_data.Rows.Count = 0 Then
                Lbl_Discount.Text = 0.ToString("f" & VarCurrencyDecimalDigit)
                Discount = 0
            End If
            Lbl_Tax.Text = TotalTax.ToString("f" & VarCurrencyDecimalDigit)
            Lbl_Total.Text = TotalAfterTax.ToString("f" & VarCurrencyDecimalDigit)
            Lbl_Discount.Text = Discount.ToString("f" & VarCurrencyDecimalDigit)
            If PublicVariables.DisplayActive = True Then
                Dim gridTable As DataTable = CType(gv_data.DataSource, DataTable)
                If gridTable IsNot Nothing Then gridTable.AcceptChanges()
                Obj_Frm_CustomerDisplay.FillDataCustomerDisplay(gridTable, 0, Lbl_ProductsNo.Text, Lbl_Discount.Text, Lbl_Tax.Text, Lbl_Total.Text)
            End If
        Catch ex As Exception
            Log_Error("SalesForm", "SumTotal", ex)
        End Try
        gv_data.ResumeLayout()
        IsLoop = False
    End Sub
    Public Enum ValidType
        Srt
        Number
        Dob
    End Enum
    ''' <summary>
    ''' Key filter for a TextBox KeyPress handler: backspace always passes. Number accepts only
    ''' character codes 48 to 57 (the digits). Dob also accepts codes 46 and 47 until the text
    ''' already holds a ".", after which only digits pass. Srt accepts everything.
    ''' </summary>
    Public Sub numeric_(ByVal txt As TextBox, e As KeyPressEventArgs, Optional Type As ValidType = ValidType.Number)    ' For Numeric 
        Dim KeyAscii As Integer
        Dim LastKey As Integer
        Select Case Type
            Case ValidType.Number
                KeyAscii = 47
                LastKey = 57
            Case ValidType.Srt
                Exit Sub
            Case ValidType.Dob
                KeyAscii = 45
                LastKey = 57
        End Select
        If KeyAscii = 45 Then
            If txt.Text.Contains(".") Then KeyAscii = 47
        End If
        Dim KeyCode As Short = Asc(e.KeyChar)
        If KeyCode = 8 Then
            KeyCode = 8
            Exit Sub
        End If
        If KeyCode <= KeyAscii Or KeyCode > LastKey Then KeyCode = 0
        If KeyCode = 0 Then e.Handled = True
    End Sub
#End Region
#Region "Functions-Display"

    ''' <summary>
    ''' Loads the detail lines of the given invoice into the grid. AutoGenerateColumns is off, so
    ''' only the grid's existing columns are shown, bound by their property names.
    ''' </summary>
    Public Sub Search(ByVal InvoiceNo As Object)
        Obj_BR_DetailsInvoice = New SELNOLOR.BR_DetailsInvoice
        Obj_DA_DetailsInvoice = New DA_POS.DA_DetailsInvoice
        Try
            Obj_BR_DetailsInvoice.SInvoiceID = InvoiceNo
            Dim dt As DataTable = Obj_DA_DetailsInvoice.SelectBySInvoiceID(Obj_BR_DetailsInvoice)
            gv_data.AutoGenerateColumns = False
            gv_data.DataSource = dt
            TotalAndChangeVisible(False)
            Obj_Frm_CustomerDisplay.TotalAndChangeVisible(False, lbl_TxtTotal.Text, lbl_ValTotal.Text, lbl_TxtChange.Text, lbl_ValChange.Text)
        Catch ex As Exception
            Log_Error(Me.Text, "Search", ex)
        End Try
    End Sub
#End Region
#End Region
End Class
