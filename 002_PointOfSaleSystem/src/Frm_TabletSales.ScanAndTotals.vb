' Turns a scanned barcode into a sale line in the tablet sales grid and keeps the totals labels in
' step with the grid. FillData is the entry point. It maps a flavor barcode to its master and
' looks up the product. A 13-character code may instead be decoded by ChkIsScale, which passes the
' decoded weight through ScannedScaleQty and the IsScaleQty flag. FillData then adds or updates a
' row, checks the reorder limit and calls SumTotal. SumTotal guards SumTotalRows with IsLoop, and
' SumTotalRows applies offers, spreads the discount and writes the labels and the customer
' display.
Imports SELNOLOR
Imports DA_POS

Partial Public Class Frm_TabletSales
    Inherits Frm_Design

    ''' <summary>
    ''' Weight decoded by ChkIsScale, kept here until FillData uses it for a new row or adds it to
    ''' an existing one.
    ''' </summary>
    Private ScannedScaleQty As Double = 0
    ''' <summary>
    ''' Re-entry guard for SumTotal, so the grid edits made inside SumTotalRows cannot recurse into
    ''' another summation.
    ''' </summary>
    Private IsLoop As Boolean = False

#Region "Function"
    'check scale barcode 
    Public Function ChkIsScale(ByVal BarcodeNo As String, ByVal dt As DataTable) As Boolean
        ' Returns True whenever the prefix, the 13-character length and the product's IsScale flag
        ' all match, even if the settings lookup failed. The decoded price is written into dt's
        ' first row, the decoded quantity into ScannedScaleQty, and IsScaleQty or IsScalePrice is
        ' raised for FillData.
        ChkIsScale = Nothing

        ' The IsScale column is read as text and converted to Boolean, so the column must hold a
        ' value that converts, such as True or False.
        Dim IsScale As Boolean = dt.Rows(0).Item("IsScale").ToString
        If (BarcodeNo.StartsWith("25") Or BarcodeNo.StartsWith("24") Or BarcodeNo.StartsWith("23") Or
        BarcodeNo.StartsWith("22") Or BarcodeNo.StartsWith("21") Or BarcodeNo.StartsWith("0000000")) And
                BarcodeNo.Length = 13 And IsScale = True Then

            Dim ScalePrice As Boolean = False
            Dim ConversionFactor As Integer = 1

            ' If the settings lookup fails or returns no row, ScalePrice stays False, so the
            ' barcode is decoded in quantity mode.
            Try
                Dim _obj As New DA_ScaleSettings
                ' The first two characters pick the settings row, for example "21" for
                ' 2100001012345.
                Dim _dt As DataTable = _obj.SelectByClassType(BarcodeNo.Substring(0, 2))
                If _dt.Rows.Count > 0 Then
                    ScalePrice = _dt.Rows(0).Item("ScalePrice").ToString
                    ConversionFactor = _dt.Rows(0).Item("ConversionFactor").ToString
                End If
            Catch ex As Exception

            End Try

            Dim VarQTY As Double = 0
            If ScalePrice = True Then 'Cal Totalcost and qty and write it in price Col
                If BarcodeNo.Substring(1, 7) <> "0000000" Then
                    If dt.Rows.Count > 0 Then
                        ' Price mode: the five digits from index 7 are an amount in thousandths,
                        ' divided by the unit price to give a weight. For 2100001012345 with
                        ' SellPrice 10, 01234 × 0.001 = 1.234, and 1.234 / 10 is rounded by N3 to
                        ' 0.123.
                        VarQTY = (BarcodeNo.Substring(7, 5) * 0.001 / Val(dt.Rows(0).Item("SellPrice").ToString)).ToString("N3")
                        ScannedScaleQty = VarQTY
                        IsScaleQty = True
                    End If
                Else
                    If dt.Rows.Count > 0 Then
                        ' When characters 1–7 are zeros, the embedded amount is stored as a
                        ' tax-exclusive price instead. With 05000 and P_Tax 0.15, 5 / 1.15 gives
                        ' about 4.348.
                        dt(0).Item("P_Price1") = BarcodeNo.Substring(7, 5) * 0.001 / (dt(0).Item("P_Tax") + 1)
                    End If
                End If
                IsScalePrice = True

            Else    'Calc  Qty
                Dim VarQTY1 As String = ""
                If BarcodeNo.Substring(0, 7) <> "0000000" Then
                    ' Quantity mode: 2100001012345 yields 01234 × 0.001 = 1.234. N3 fixes it to
                    ' three decimals before it is converted back to Double.
                    VarQTY = (BarcodeNo.Substring(7, 5) * 0.001).ToString("N3")
                    If dt.Rows.Count = 0 Then
                        VarQTY = IIf(BarcodeNo.IndexOf("*") = -1, IIf(VarQTY1 = "", 1, VarQTY1), Val(BarcodeNo.Split("*")(0)))
                        IsScale = False
                    End If
                    ScannedScaleQty = VarQTY
                    ' FillData takes ScannedScaleQty instead of 1 while this is set, and clears it
                    ' after use.
                    IsScaleQty = True
                Else
                    ' Same tax-exclusive price as in price mode, for codes whose first seven
                    ' characters are zeros. The quantity stays at the default.
                    dt(0).Item("P_Price1") = BarcodeNo.Substring(7, 5) * 0.001 / (dt(0).Item("P_Tax") + 1)
                    VarQTY = IIf(VarQTY1 = "", 1, VarQTY1)
                End If

            End If

            Return True

        Else

            Return False

        End If

    End Function
    ''' <summary>
    ''' Iscurrency True only refreshes the price, total and tax of an existing row after a currency
    ''' change. It does not add quantity.
    ''' </summary>
    Sub FillData(ByVal BarcodeNo, Optional ByVal Iscurrency = False)
        TotalAndChangeVisible(False)

        Obj_BR_Products = New BR_Products
        Obj_DA_Products = New DA_Products
        Try
            'this code from flavor 
            Dim flavor As New BR_ProductsFlavor
            flavor.ProductBarcode = BarcodeNo
            Dim objFlavor As New DA_ProductsFlavor
            ' A flavor barcode is replaced by its master barcode, so every flavor of a product
            ' lands on the master product's row.
            Dim dtFlavor As DataTable = objFlavor.SelectByBarcodeNo(flavor)
            If dtFlavor.Rows.Count > 0 Then
                Obj_BR_Products.ProductBarcode = dtFlavor.Rows(0).Item("MasterBarcode")
            Else
                Obj_BR_Products.ProductBarcode = BarcodeNo
            End If
            Dim dt As DataTable = Obj_DA_Products.GetProductsByBarcode(Obj_BR_Products)

            ' A 13-character code is also tried as a 7-character scale product code. The scale
            ' result replaces dt only when ChkIsScale accepts the barcode, and the ordinary lookup
            ' is kept otherwise.
            If BarcodeNo.length = 13 Then

                Obj_BR_Products.ProductBarcode = BarcodeNo.Substring(0, 7)
                Dim dtScale As DataTable = Obj_DA_Products.GetProductsByBarcode(Obj_BR_Products)

                If dtScale.Rows.Count > 0 Then

                    If ChkIsScale(BarcodeNo, dtScale) Then
                        BarcodeNo = BarcodeNo.Substring(0, 7)
                        Obj_BR_Products.ProductBarcode = BarcodeNo
                        dt = dtScale
                    End If

                End If

            End If

            If dt.Rows.Count > 0 Then
                ' The price is converted by the currency value in the fetched table before any
                ' use, so new rows and currency refreshes both see it. For example, 10 × 0.5 = 5.
                dt.Rows(0).Item("SellPrice") = dt.Rows(0).Item("SellPrice") * VarCurrencyValue
                Dim IsFound As Boolean = False
                ' Rows are matched on the product's stored barcode. Repeated scans of the same
                ' scale item therefore merge into one row, and their weights add up.
                For i = 0 To gv_data.Rows.Count - 1
                    If dt.Rows(0).Item("ProductBarcode") = gv_data.Rows(i).Cells("Col_Barcode").Value Then
                        IsFound = True
                        RowIndex = i
                        Exit For
                    End If
                Next

                If IsFound = False Then
                    Dim dtb As New DataTable
                    dtb = GetTable()
                    ' When the grid already has rows, its own bound table receives the new row.
                    ' Otherwise GetTable supplies the empty row layout.
                    If gv_data.Rows.Count > 0 Then dtb = gv_data.DataSource

                    Dim dRow As DataRow = dtb.NewRow
                    dRow("ID") = dt.Rows(0).Item("ID")
                    dRow("ProductBarcode") = dt.Rows(0).Item("ProductBarcode")
                    dRow("ItemName") = dt.Rows(0).Item("ItemName")
                    dRow("SellPrice") = dt.Rows(0).Item("SellPrice")

                    If IsScaleQty = True Then
                        dRow("Qty") = ScannedScaleQty
                        IsScaleQty = False
                    Else
                        dRow("Qty") = 1
                    End If
                    dRow("ReurnQty") = 1
                    ' A 1.234 weight at price 5 gives a Total of 6.17.
                    dRow("Total") = dt.Rows(0).Item("SellPrice") * dRow("Qty")
                    dRow("Tax") = dt.Rows(0).Item("Tax")
                    ' TaxValue is the Tax column times Total. SumTotalRows later divides the
                    ' summed tax by 100, so Tax 15 on 6.17 gives 92.55 here and 0.93 in the label.
                    dRow("TaxValue") = dt.Rows(0).Item("Tax") * dRow("Total")
                    dRow("Cost") = dt.Rows(0).Item("Cost")
                    dRow("DiscountPer") = 0
                    dRow("GroupID") = dt.Rows(0).Item("ProductsGroup")
                    dRow("SInvoiceID") = -1
                    dRow("SPrintNo") = 0
                    dRow("SBranchID") = 1
                    dRow("Price") = dt.Rows(0).Item("SellPrice")
                    dRow("ProductCost") = dt.Rows(0).Item("Cost")
                    dRow("TaxPer") = dt.Rows(0).Item("Tax")
                    dRow("serial") = "False"
                    dRow("PtoductsDesc") = dt.Rows(0).Item("ItemName")
                    dRow("ServicePer") = 0
                    dRow("IndexRow") = gv_data.Rows.Count + 1
                    dRow("OfferQty") = 0
                    dRow("OfferPrice") = 0
                    dRow("Recycle") = "False"
                    dRow("Disval") = 0
                    ' The new row goes to the top and is selected and scrolled to. This makes it
                    ' the row that later edits and the stock display refer to.
                    dtb.Rows.InsertAt(dRow, 0)
                    gv_data.DataSource = dtb
                    gv_data.Rows(0).Selected = True
                    gv_data.FirstDisplayedScrollingRowIndex = 0

                    ' A LimitsDemand of 0 turns the check off. For a new row, the product's stock
                    ' Qty is compared with the limit as it stands.
                    If dt.Rows(0).Item("LimitsDemand") > 0 Then
                        If dt.Rows(0).Item("Qty") <= dt.Rows(0).Item("LimitsDemand") Then
                            Btn_AlrmMsg.Visible = True
                            Btn_AlrmMsg.Visible = False
                            Console.Beep()
                            Console.Beep()
                            Btn_AlrmMsg.Visible = True
                            lbl_AlarmMsg.Visible = True
                            If LanguageID = Languages.Arabic Then
                                lbl_AlarmMsg.Text = ""
                                lbl_AlarmMsg.Text = UiText.T("تنبيه : لقد وصلت هذه المادة الى الحد الادني للطلب")
                            ElseIf LanguageID = Languages.English Then
                                lbl_AlarmMsg.Text = ""
                                lbl_AlarmMsg.Text = "Warn:You Have reach The Minimum Quantity For This Item"
                            End If
                        Else
                            Timer1.Enabled = False
                            Btn_AlrmMsg.Visible = False
                            lbl_AlarmMsg.Visible = False
                        End If
                    Else
                        Timer1.Enabled = False
                        Btn_AlrmMsg.Visible = False
                        lbl_AlarmMsg.Visible = False
                    End If
                Else
' Reached by falling through for an existing row, or by GoTo from the "+n" shortcut. In the GoTo
' case dt is empty, which is why dt.Rows.Count is checked again below.
HereInCaseNO:
                    If Iscurrency = True Then
                        gv_data.Rows(RowIndex).Cells("Col_SellPrice").Value = Val(dt.Rows(0).Item("SellPrice"))
                        gv_data.Rows(RowIndex).Cells("Col_Total").Value = Val(gv_data.Rows(RowIndex).Cells("Col_Qty").Value) * Val(dt.Rows(0).Item("SellPrice"))
                        gv_data.Rows(RowIndex).Cells("Col_TaxValue").Value = Val(gv_data.Rows(RowIndex).Cells("Col_Total").Value) * Val(gv_data.Rows(RowIndex).Cells("Col_Tax").Value)
                        Iscurrency = False
                    Else
                        ' PlusQty replaces the quantity instead of adding to it, so "+3" sets the
                        ' row to exactly 3. It is cleared afterwards so the next scan adds again.
                        If PlusQty > 0 Then
                            gv_data.Rows(RowIndex).Cells("Col_Qty").Value = PlusQty
                        Else
                            If IsScaleQty = True Then 'Scale 
                                ' A scale scan adds its decoded weight. Otherwise each scan adds
                                ' one unit, and IsScaleQty is cleared either way.
                                gv_data.Rows(RowIndex).Cells("Col_Qty").Value = Val(gv_data.Rows(RowIndex).Cells("Col_Qty").Value) + ScannedScaleQty
                            Else
                                gv_data.Rows(RowIndex).Cells("Col_Qty").Value = Val(gv_data.Rows(RowIndex).Cells("Col_Qty").Value) + 1
                            End If
                            IsScaleQty = False
                        End If
                        gv_data.Rows(RowIndex).Cells("Col_Total").Value = Val(gv_data.Rows(RowIndex).Cells("Col_Qty").Value) * Val(gv_data.Rows(RowIndex).Cells("Col_SellPrice").Value)
                        gv_data.Rows(RowIndex).Cells("Col_TaxValue").Value = Val(gv_data.Rows(RowIndex).Cells("Col_Total").Value) * Val(gv_data.Rows(RowIndex).Cells("Col_Tax").Value)
                    End If
                    PlusQty = 0

                    gv_data.Rows(RowIndex).Selected = True
                    gv_data.FirstDisplayedScrollingRowIndex = RowIndex

                    If dt.Rows.Count > 0 Then
                        If dt.Rows(0).Item("LimitsDemand") > 0 Then
                            ' For an existing row, the quantity already in the grid is taken from
                            ' stock first. With stock 12, grid qty 3 and limit 10, 9 ≤ 10 raises
                            ' the alarm.
                            If (dt.Rows(0).Item("Qty") - gv_data.Rows(RowIndex).Cells("Col_Qty").Value) <= dt.Rows(0).Item("LimitsDemand") Then
                                Btn_AlrmMsg.Visible = True
                                Btn_AlrmMsg.Visible = False
                                Console.Beep()
                                Console.Beep()
                                Btn_AlrmMsg.Visible = True
                                lbl_AlarmMsg.Visible = True
                                If LanguageID = Languages.Arabic Then
                                    lbl_AlarmMsg.Text = ""
                                    lbl_AlarmMsg.Text = UiText.T("تنبيه : لقد وصلت هذه المادة الى الحد الادني للطلب")
                                ElseIf LanguageID = Languages.English Then
                                    lbl_AlarmMsg.Text = ""
                                    lbl_AlarmMsg.Text = "Warn:You Have reach The Minimum Quantity For This Item"
                                End If
                            Else
                                Timer1.Enabled = False
                                Btn_AlrmMsg.Visible = False
                                lbl_AlarmMsg.Visible = False
                            End If
                        Else
                            Timer1.Enabled = False
                            Btn_AlrmMsg.Visible = False
                            lbl_AlarmMsg.Visible = False
                        End If
                    Else
                        Timer1.Enabled = False
                        Btn_AlrmMsg.Visible = False
                        lbl_AlarmMsg.Visible = False
                    End If


                End If
                ' The stock balance is re-read for the row at RowIndex, which is the row just
                ' added or changed on every path that reaches here.
                Dim BR As New BR_Products
                BR.ProductBarcode = gv_data.Rows(RowIndex).Cells("Col_Barcode").Value

                Dim DA As New DA_Products
                Dim result As DataTable = DA.SelectByBarcodeNo(BR)
                If result.Rows.Count > 0 Then
                    lbl_Error.Visible = (True)
                    lbl_Error.ForeColor = (Color.Green)
                    lbl_Error.Text = (MessageHandler.ResManager.GetString("BalanceCurrentQty") & " " & result.Rows(0).Item("Qty"))
                Else
                    lbl_Error.Text = ("")
                End If

                Txt_Barcode.Clear()
                Txt_Barcode.Focus()
                ' Totals are recalculated only after the grid change, and the barcode box is
                ' cleared so the next scan starts empty.
                SumTotal()
                ErrorControls.Clear()
            Else
                If (gv_data.Rows.Count > 0) Then
                    Dim searchStr As String = "+"
                    Dim index As Integer = Txt_Barcode.Text.IndexOf(searchStr)
                    ' The shortcut needs "+" as the first character and something after it. "+3"
                    ' splits into "" and "3", so words(1) is 3. A non-numeric value such as "+x"
                    ' throws and is logged by the catch below.
                    If Txt_Barcode.Text.Trim.Contains("+") And Txt_Barcode.Text.Trim.Length > 1 And index = 0 Then
                        ' The shortcut acts on the selected row, so it needs at least one row in
                        ' the grid.
                        RowIndex = gv_data.SelectedRows(0).Index
                        Dim words As String() = Txt_Barcode.Text.Trim().Split("+")
                        PlusQty = words(1)
                        GoTo HereInCaseNO
                    End If
                End If

                ' An unknown barcode is passed to the product search. IsSearchItem reports whether
                ' that search handled it.
                Btn_addProducts_Click(Nothing, Nothing, Txt_Barcode.Text.Trim)

                If IsSearchItem = False Then
                    If Txt_Barcode.Text.Trim <> "" Then
                        lbl_Error.ForeColor = (Color.Red)
                        lbl_Error.Text = (MessageHandler.ResManager.GetString("ItemNameIsNotExsist"))
                        ErrorControls.SetError(Txt_Barcode, MessageHandler.ResManager.GetString("ItemNameIsNotExsist"))
                        Dim fr As New Frm_Message(MessageHandler.ResManager.GetString("ItemNameIsNotExsist"), MessageHandler.ResManager.GetString("ErrorInIncomeBarcode"), True, Txt_Barcode.Text, False)

                        fr.ShowDialog()
                        If fr.Ok Then
                            ' On OK, FillData runs again with whatever Txt_Barcode holds once the
                            ' dialog closes.
                            FillData(Txt_Barcode.Text.Trim)
                        End If
                    End If
                    Txt_Barcode.Clear()
                    Txt_Barcode.Focus()
                Else
                    IsSearchItem = False
                End If
            End If
            Btn_HoldInvoice.Visible = True
        Catch ex As Exception
            ' Errors are logged and not rethrown. Changes already made to the grid before the
            ' failure stay in place.
            Log_Error(Me.Text, "FillData", ex)
        End Try
    End Sub
    Sub SumTotal()
        ' The discount shares set below raise CellValueChanged, which calls here again; IsLoop ends
        ' that re-entry, as in Frm_SalesPOS, and is cleared even when the sum throws.
        If IsLoop Then Exit Sub
        IsLoop = True
        Try
            SumTotalRows()
        Finally
            IsLoop = False
        End Try
    End Sub
    Private Sub SumTotalRows()
        ' The product count is the number of grid rows, not the sum of quantities.
        Lbl_ProductsNo.Text = gv_data.Rows.Count
        Dim Total As Double = 0
        Dim Tax As Double = 0
        Dim RowsDiscount As Double = 0
        For i As Integer = 0 To gv_data.Rows.Count - 1


            ' Nothing fills DtOffer on this screen; a missing table means no offers.
            If DtOffer IsNot Nothing AndAlso DtOffer.Rows.Count > 0 Then
                Dim Rs() As DataRow = DtOffer.Select("Barcode='" & gv_data.Rows(i).Cells("Col_Barcode").Value.ToString & "'")
                If Rs.Length > 0 Then
                    If Rs(0)("IsActive") = True Then
                        ' An offer applies while it is active and its end date, combined with its
                        ' end time, has not passed.
                        Dim offerend As Date = AtTimeOfDay(Convert.ToDateTime(Rs(0)("OfferEndDate")), Rs(0)("OfferEndTime"))

                        If Date.Compare(offerend, Now()) >= 0 Then
                            ' Full bundles are priced at the offer price and the remainder at the
                            ' unit price. With qty 7, OfferQuantity 3, OfferPrice 25 and SellPrice
                            ' 10, the remainder is 1 and the bundled quantity is 6, giving 6 / 3 ×
                            ' 25 + 1 × 10 = 60.
                            Dim remainderQty As Double = (gv_data.Rows(i).Cells("Col_Qty").Value Mod Rs(0)("OfferQuantity"))
                            Dim bundledQty As Double = gv_data.Rows(i).Cells("Col_Qty").Value - remainderQty
                            Dim remainderTotal As Double = (remainderQty * gv_data.Rows(i).Cells("Col_SellPrice").Value)
                            Dim bundledTotal As Double = (bundledQty / Rs(0)("OfferQuantity")) * Rs(0)("OfferPrice")
                            gv_data.Rows(i).Cells("Col_Total").Value = bundledTotal + remainderTotal

                        End If
                    End If
                End If
            End If

            If Lbl_Discount.Text > 0 Then
                ' The shown discount is spread in proportion to each row's total, using the
                ' label's net total plus the discount as the gross. With total 90 and discount 10,
                ' a row of 60 gets 10 / 100 × 60 = 6.
                gv_data.Rows(i).Cells("Col_DisVal").Value = (CDbl(Lbl_Discount.Text) / (CDbl(Lbl_Total.Text) + CDbl(Lbl_Discount.Text))) * gv_data.Rows(i).Cells("Col_Total").Value
                gv_data.Rows(i).Cells("Col_DiscountPer").Value = gv_data.Rows(i).Cells("Col_DisVal").Value / 100
            Else
                ' With no discount shown, the label is rebuilt after the loop from the rows' own
                ' discount values.
                RowsDiscount = RowsDiscount + gv_data.Rows(i).Cells("Col_DisVal").Value
            End If

            ' Sales bills sum every row. Returns sum only the rows ticked in Col_Check.
            If RB_SalesBills.Checked = True Then
                Total = Total + gv_data.Rows(i).Cells("Col_Total").Value
                Tax = Tax + gv_data.Rows(i).Cells("Col_TaxValue").Value

            ElseIf RB_SalesBack.Checked = True And gv_data.Rows(i).Cells("Col_Check").Value = True Then

                Total = Total + gv_data.Rows(i).Cells("Col_Total").Value
                Tax = Tax + gv_data.Rows(i).Cells("Col_TaxValue").Value
            End If

            Try

            Catch ex As Exception

            End Try

        Next
        ' An empty grid clears the discount, so no stale discount is subtracted.
        If gv_data.Rows.Count = 0 Then Lbl_Discount.Text = 0
        If RowsDiscount > 0 Then
            ' The net total goes in first, because the label's change spreads the discount by it.
            Lbl_Total.Text = Total - RowsDiscount
            Lbl_Discount.Text = Math.Round(RowsDiscount, VarCurrencyDecimalDigit)
        End If
        ' The label is reset to the gross sum before the discount is subtracted. For example,
        ' Total 100 and discount 10 show 90.
        Lbl_Total.Text = Total

        Lbl_Total.Text = Val(Lbl_Total.Text) - Val(Lbl_Discount.Text)
        Lbl_Tax.Text = Tax

        Lbl_Tax.Text = Val(Lbl_Tax.Text)

        Lbl_Discount.Text = Val(Lbl_Discount.Text).ToString("f" & VarCurrencyDecimalDigit)

        ' The summed tax values are divided by 100 here, then every label is formatted to the
        ' currency's decimal digits.
        Lbl_Tax.Text = (Val(Lbl_Tax.Text) / 100).ToString("f" & VarCurrencyDecimalDigit)

        Lbl_Total.Text = Val(Lbl_Total.Text).ToString("f" & VarCurrencyDecimalDigit)
        ' The customer display is refreshed from the same bound table and the already formatted
        ' labels.
        If DisplayActive = True Then
            Dim MyDt As DataTable = gv_data.DataSource
            Obj_Frm_CustomerDisplay.FillDataCustomerDisplay(MyDt, 0, Lbl_ProductsNo.Text, Lbl_Discount.Text, Lbl_Tax.Text, Lbl_Total.Text)
        End If
    End Sub
    Enum ValidType
        Number
        Srt
        Dob
    End Enum
    ''' <summary>
    ''' Filters key presses for a text box by ASCII range, with the lower bound exclusive. Number
    ''' allows only digits 48–57. Srt applies no filter.
    ''' </summary>
    Sub numeric_(ByVal txt As TextBox, ByVal e As KeyPressEventArgs, Optional ByVal Type As ValidType = ValidType.Number)
        Dim lessChar As Integer
        Dim topChar As Integer
        Select Case Type
            Case ValidType.Number
                lessChar = 47
                topChar = 57
            Case ValidType.Srt
                Exit Sub
            Case ValidType.Dob
                ' Dob also allows '.' and '/' (46 and 47). Once the text already contains '.', the
                ' lower bound becomes 47 again and both are rejected. So '.' is accepted in "12"
                ' but blocked in "1.2".
                lessChar = 45
                topChar = 57
        End Select
        If lessChar = 45 Then
            If txt.Text.Contains(".") Then
                lessChar = 47
            End If
        End If

        Dim keyChar As Short = Asc(e.KeyChar)
        ' Backspace (8) always passes, so the user can still delete text when no other key is
        ' allowed.
        If keyChar = 8 Then
            keyChar = 8
        Else
            If keyChar <= lessChar Or keyChar > topChar Then
                keyChar = 0
            End If
            If keyChar = 0 Then
                e.Handled = True
            End If
        End If
    End Sub
    Sub Search(ByVal InvoiceNo)

        Obj_BR_DetailsInvoice = New BR_DetailsInvoice
        Obj_DA_DetailsInvoice = New DA_DetailsInvoice

        Try

            Obj_BR_DetailsInvoice.SInvoiceID = InvoiceNo
            Dim dt As DataTable = Obj_DA_DetailsInvoice.SelectBySInvoiceID(Obj_BR_DetailsInvoice)

            ' With column generation off, only the grid's designed columns show data from the
            ' invoice detail table. The totals and change panel is hidden again for the loaded
            ' invoice.
            gv_data.AutoGenerateColumns = False
            gv_data.DataSource = dt
            TotalAndChangeVisible(False)
        Catch ex As Exception
            Log_Error(Text, "Search", ex)
        End Try
    End Sub

#End Region

End Class
