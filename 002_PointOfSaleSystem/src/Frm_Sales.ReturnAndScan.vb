' Implements the sales-return screen's journal posting and its barcode entry. FillData turns a
' scanned or typed code into a grid row, resolving flavor barcodes and 13-digit scale labels
' through ChkIsScale. When no product matches, FillData falls back to the search dialog through
' Btn_addProducts_Click, which calls FillData again for each chosen item. Form fields pass state
' between these steps: IsScaleQty, PlusQty, RowIndex and IsSearchItem. SaveTransactionReturn and
' DeleteTransaction rewrite the return's voucher lines inside one data-access transaction, and
' roll it back on any exception.
Imports GeneralApp

Partial Public Class Frm_Sales
    Inherits PointOfSale_System.Frm_Design

    ''' <summary>
    ''' Posts the current return as a fresh voucher. It gets the next voucher number for the
    ''' branch's sales-return type on the chosen date and links the invoice to it. It then clears
    ''' any lines already stored under that type and number, and inserts up to four balanced lines
    ''' before committing.
    ''' </summary>
    Public Sub SaveTransactionReturn()
        ' Any exception is logged and not rethrown, so the caller cannot tell whether the entry was committed.
        Dim daAccConfigrations As DA_POS.DA_AccConfigrations = Nothing
        Try
            Dim objAccConfigrations As New SELNOLOR.BR_AccConfigrations
            objAccConfigrations.BranchNo = Frm_Login.BranchNo
            daAccConfigrations = New DA_POS.DA_AccConfigrations
            Dim dtAccounting As DataTable
            dtAccounting = daAccConfigrations.SelectByID(objAccConfigrations)
            ' With no accounting configuration row for the branch, nothing is posted and no
            ' message is shown.
            If dtAccounting.Rows.Count > 0 Then
                Dim TransDay As Integer
                ' Every write below runs inside this transaction, so the invoice update, the
                ' delete and the inserts commit or roll back together.
                daAccConfigrations.BeginTransaction()

                ' These parameter names pair by index with Value: ddl_TypeID gets the voucher type
                ' and txt_Void gets the voucher number.
                Dim ColumnName(2 - 1) As Object
                ColumnName(0) = "ddl_TypeID"
                ColumnName(1) = "txt_Void"
                Dim Value(2 - 1) As Object
                TransDay = daAccConfigrations.GetTransdayByTypeID(dtAccounting.Rows(0).Item("SalesRetTypeNo"), Dtp_Date.Value)
                Dim masterInvoice As New SELNOLOR.BR_MasterInvoice
                masterInvoice.InvoiceID = Lbl_InvoiceNo.Text
                Value(0) = dtAccounting.Rows(0).Item("SalesRetTypeNo")
                Value(1) = TransDay
                masterInvoice.TypeID = dtAccounting.Rows(0).Item("SalesRetTypeNo")
                masterInvoice.VoID = TransDay
                ' Stamps the invoice with the voucher type and number, so it can later be found
                ' and reversed through PosTypeID/PosVoID.
                daAccConfigrations.UpdateMasterInvoice(masterInvoice)
                ' Removes any existing lines for this type and number before inserting, so the
                ' lines are not duplicated for the same voucher.
                daAccConfigrations.DeleteWithTransaction(-1, "SP_Transday", "Delete", ColumnName, Value)
                Dim TaxAccNo As String = dtAccounting.Rows(0).Item("TaxAccNo")
                Dim BoxAccNo As String = dtAccounting.Rows(0).Item("BoxAccNo")
                Dim SalesRetAccNo As String = dtAccounting.Rows(0).Item("SalesRetAccNo")
                Dim CustomerAccNo As String = dtAccounting.Rows(0).Item("CustomerAccNo")
                Dim DiscountAccNo As String = dtAccounting.Rows(0).Item("DiscountAccNo")
                daAccConfigrations.SaveWithTransactionOtherSystem("Insert", dtAccounting.Rows(0).Item("SalesRetTypeNo"), TransDay, 1, Dtp_Date.Value, SalesRetAccNo, CDbl(Lbl_Total.Text) - CDbl(Lbl_Tax.Text), 0, 0, " فاتورة مردود مبيعات رقم : " & Lbl_InvoiceNo.Text & IIf(Cmb_Customers.SelectedValue <> 1, vbCrLf & "  : اسم العميل " & Cmb_Customers.Text, ""), 0, 0, 0, Now, "", 0, False, "", 0, Cmb_Users.SelectedValue, Cmb_Users.SelectedValue)
                If Val(Lbl_Discount.Text) > 0 Then
                    daAccConfigrations.SaveWithTransactionOtherSystem("Insert", dtAccounting.Rows(0).Item("SalesRetTypeNo"), TransDay, 2, Dtp_Date.Value, DiscountAccNo, 0, CDec(Lbl_Discount.Text), 0, " فاتورة مردود مبيعات رقم : " & Lbl_InvoiceNo.Text & IIf(Cmb_Customers.SelectedValue <> 1, vbCrLf & "  : اسم العميل " & Cmb_Customers.Text, ""), 0, 0, 0, Now, "", 0, False, "", 0, Cmb_Users.SelectedValue, Cmb_Users.SelectedValue)
                End If
                If Val(Lbl_Tax.Text) > 0 Then
                    daAccConfigrations.SaveWithTransactionOtherSystem("Insert", dtAccounting.Rows(0).Item("SalesRetTypeNo"), TransDay, 3, Dtp_Date.Value, TaxAccNo, Lbl_Tax.Text, 0, 0, " فاتورة مردود مبيعات رقم : " & Lbl_InvoiceNo.Text & IIf(Cmb_Customers.SelectedValue <> 1, vbCrLf & "  : اسم العميل " & Cmb_Customers.Text, ""), 0, 0, 0, Now, "", 0, False, "", 0, Cmb_Users.SelectedValue, Cmb_Users.SelectedValue)
                End If
                If Cmb_Customers.SelectedValue = 1 Then
                    daAccConfigrations.SaveWithTransactionOtherSystem("Insert", dtAccounting.Rows(0).Item("SalesRetTypeNo"), TransDay, 4, Dtp_Date.Value, BoxAccNo, 0, CDbl(Lbl_Total.Text) - CDbl(Lbl_Discount.Text), 0, UiText.T(" فاتورة مردود مبيعات رقم : ") & Lbl_InvoiceNo.Text, 0, 0, 0, Now, "", 0, False, "", 0, Cmb_Users.SelectedValue, Cmb_Users.SelectedValue)
                Else
                    daAccConfigrations.SaveWithTransactionOtherSystem("Insert", dtAccounting.Rows(0).Item("SalesRetTypeNo"), TransDay, 4, Dtp_Date.Value, CustomerAccNo, 0, CDbl(Lbl_Total.Text) - CDbl(Lbl_Discount.Text), 0, UiText.T(" فاتورة مردود مبيعات رقم : ") & Lbl_InvoiceNo.Text & vbCrLf & " " & UiText.T(" : اسم العميل ") & Cmb_Customers.Text, 0, 0, 0, Now, "", 0, False, "", 0, Cmb_Users.SelectedValue, Cmb_Users.SelectedValue)
                End If
                ' Runs after all inserts, so the grouping step sees the complete set of lines for
                ' this voucher.
                daAccConfigrations.UpdateTransWithGroupBy("UpdateTransWithGroupBy", dtAccounting.Rows(0).Item("SalesRetTypeNo"), TransDay)
                daAccConfigrations.CommitTransaction()
            End If
        Catch ex As Exception
            Log_Error(Text, "SaveTransactionReturn", ex)
            ' The rollback gets the same data-access object, so it undoes the partially written
            ' voucher; the object may still be Nothing if the failure came before it was created.
            RollbackPosting(daAccConfigrations, Text, "SaveTransactionReturn")
        End Try
    End Sub
    ''' <summary>
    ''' Removes every stored line for the voucher in PosTypeID/PosVoID and reruns the grouping step
    ''' for it, all in one transaction. It does nothing when the branch has no accounting
    ''' configuration.
    ''' </summary>
    Public Sub DeleteTransaction()
        Dim daAccConfigrations As DA_POS.DA_AccConfigrations = Nothing
        Try
            Dim objAccConfigrations As New SELNOLOR.BR_AccConfigrations
            objAccConfigrations.BranchNo = Frm_Login.BranchNo
            daAccConfigrations = New DA_POS.DA_AccConfigrations
            Dim dtAccounting As DataTable
            dtAccounting = daAccConfigrations.SelectByID(objAccConfigrations)
            If dtAccounting.Rows.Count > 0 Then
                daAccConfigrations.BeginTransaction()
                Dim ColumnName(2 - 1) As Object
                ColumnName(0) = "ddl_TypeID"
                ColumnName(1) = "txt_Void"
                Dim Value(2 - 1) As Object
                Value(0) = PosTypeID
                Value(1) = PosVoID
                ' The delete must come before UpdateTransWithGroupBy so that grouping runs on the
                ' remaining lines.
                daAccConfigrations.DeleteWithTransaction(-1, "SP_Transday", "Delete", ColumnName, Value)
                daAccConfigrations.UpdateTransWithGroupBy("UpdateTransWithGroupBy", PosTypeID, PosVoID)
                daAccConfigrations.CommitTransaction()
            End If
        Catch ex As Exception
            Log_Error(Text, "DeleteTransaction", ex)
            RollbackPosting(daAccConfigrations, Text, "DeleteTransaction")
        End Try
    End Sub
    ''' <summary>
    ''' Hands the connection and command straight to Connection.OpenAndCloseConn.
    ''' </summary>
    Sub OpenAndCloseConn(Con, Cmd)
        Call Connection.OpenAndCloseConn(Con, Cmd)
    End Sub
    ''' <summary>
    ''' Clears the whole item grid, but only if it has rows. When the permission row enables an
    ''' items password, the keypad entry must match the stored password; otherwise a Yes/No
    ''' confirmation is asked instead.
    ''' </summary>
    Private Sub Btn_Delete_Click(sender As Object, e As EventArgs) Handles Btn_Delete.Click
        If gv_data.Rows.Count > 0 Then
            If DtPermissions.Rows(0).Item("AllowItemsPassword") Then
                Dim Frm As New Frm_KeyPad
                Frm.IsPass = True
                Frm.ShowDialog()
                ' A wrong or cancelled password leaves the grid untouched.
                If DtPermissions.Rows(0).Item("ItemsPassword") = Frm.ReturnVlue Then
                    IsClear()
                Else
                    Exit Sub
                End If
            Else
                If (MessageBox.Show(ResManager.GetString("SureOfTheDeleteAll"), ResManager.GetString("ConfirmDeletion"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes) Then
                    IsClear()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the product search, optionally prefilled with the text FillData could not match, and
    ''' adds each chosen item through FillData. IsSearchItem records whether anything was added, and
    ''' FillData reads it right after this call returns.
    ''' </summary>
    Private Sub Btn_addProducts_Click(sender As Object, e As EventArgs, Optional NameOrBarcode As String = "") Handles Btn_addProducts.Click
        Try
            Dim Frm As New Frm_SearchProducts(True, NameOrBarcode)
            Frm.ShowDialog()
            If Frm.DialogResult = DialogResult.OK Then
                Dim dt As DataTable = Frm.DtSearchItems
                ' A multi-item selection comes back as a table. Each barcode in it goes through
                ' FillData, so repeated barcodes raise the quantity of the existing row instead of
                ' adding a new one.
                If Not IsNothing(dt) AndAlso dt.Rows.Count > 0 Then
                    For RowIndex As Integer = 0 To dt.Rows.Count - 1
                        FillData(dt.Rows(RowIndex)("ProductBarcode").ToString.Trim, False)
                        IsSearchItem = True
                    Next
                Else
                    ' With no table, the single ProductBarcode is used. If that is also Nothing,
                    ' IsSearchItem keeps its previous value.
                    If Not IsNothing(Frm.ProductBarcode) Then
                        FillData(Frm.ProductBarcode.Trim, False)
                        IsSearchItem = True
                    End If
                End If
            ElseIf Frm.DialogResult = DialogResult.Cancel Then

                IsSearchItem = False
            Else
                IsSearchItem = False
            End If
            ' Focus returns to the barcode box so the next scan goes there.
            Txt_Barcode.Focus()
        Catch ex As Exception
            Log_Error(Text, "Btn_addProducts_Click", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the empty schema used as the grid's data source for the first added item. FillData
    ''' writes these columns by name, so a rename here must be matched there, with spellings such as
    ''' ReurnQty and PtoductsDesc kept as they are.
    ''' </summary>
    Function GetTable() As DataTable
        Dim dt As New DataTable
        dt.Columns.Add("ID", GetType(Integer))
        dt.Columns.Add("ProductBarcode", GetType(String))
        dt.Columns.Add("ItemName", GetType(String))
        dt.Columns.Add("SellPrice", GetType(Double))
        dt.Columns.Add("Qty", GetType(Double))
        dt.Columns.Add("ReurnQty", GetType(Double))
        dt.Columns.Add("Total", GetType(Double))
        dt.Columns.Add("Tax", GetType(Double))
        dt.Columns.Add("TaxValue", GetType(Double))
        dt.Columns.Add("Cost", GetType(Double))
        dt.Columns.Add("DiscountPer", GetType(Double))
        dt.Columns.Add("GroupID", GetType(Integer))
        dt.Columns.Add("SInvoiceID", GetType(Integer))
        dt.Columns.Add("SPrintNo", GetType(Integer))
        dt.Columns.Add("SBranchID", GetType(Integer))
        dt.Columns.Add("Price", GetType(Double))
        dt.Columns.Add("ProductCost", GetType(Double))
        dt.Columns.Add("TaxPer", GetType(Double))
        dt.Columns.Add("serial", GetType(Boolean))
        dt.Columns.Add("PtoductsDesc", GetType(String))
        dt.Columns.Add("ServicePer", GetType(Double))
        dt.Columns.Add("IndexRow", GetType(Integer))
        dt.Columns.Add("OfferQty", GetType(Double))
        dt.Columns.Add("OfferPrice", GetType(Double))
        dt.Columns.Add("Recycle", GetType(Boolean))
        dt.Columns.Add("DisVal", GetType(Double))
        Return dt
    End Function
    ''' <summary>
    ''' Returns True when the barcode is a 13-digit scale label for a product flagged IsScale. It
    ''' then writes either a quantity into the row's Qty column or a tax-free price into P_Price1,
    ''' and sets IsScaleQty or IsScalePrice for FillData. It returns False without changing anything
    ''' otherwise.
    ''' </summary>
    Public Function ChkIsScale(BarcodeNo As String, dt As DataTable) As Boolean
        Dim IsScale As Boolean = dt.Rows(0).Item("IsScale").ToString
        ' The accepted prefixes are 21–25 or seven zeros, and all three conditions must hold
        ' together.
        If (BarcodeNo.StartsWith("25") Or BarcodeNo.StartsWith("24") Or BarcodeNo.StartsWith("23") Or BarcodeNo.StartsWith("22") Or BarcodeNo.StartsWith("21") Or BarcodeNo.StartsWith("0000000")) And BarcodeNo.Length = 13 And IsScale Then
            Dim ScalePrice As Boolean = False
            Dim ConversionFactor As Integer = 1
            Try
                Dim da As New DA_POS.DA_ScaleSettings
                ' Scale settings are looked up by the first two digits. If there is no settings
                ' row or the lookup fails, the defaults stay: ScalePrice False and
                ' ConversionFactor 1.
                Dim dtscale As DataTable = da.SelectByClassType(BarcodeNo.Substring(0, 2))
                If dtscale.Rows.Count > 0 Then
                    ScalePrice = dtscale.Rows(0).Item("ScalePrice").ToString
                    ConversionFactor = dtscale.Rows(0).Item("ConversionFactor").ToString
                End If
            Catch ex As Exception

            End Try
            Dim QTY As Double = 0

            ' In this mode the label carries a price: digits 8–12 times 0.001. For example,
            ' "2100001012500" gives "01250", which is 1.25.
            If ScalePrice Then
                If BarcodeNo.Substring(1, 7) <> "0000000" Then
                    If dt.Rows.Count > 0 Then
                        ' The quantity is the label price divided by the product's SellPrice,
                        ' rounded to three decimals. For example, 1.25 / 5 gives 0.250.
                        QTY = ((CDbl(BarcodeNo.Substring(7, 5) * 0.001) / Val(dt.Rows(0).Item("SellPrice").ToString))).ToString("N3")
                        dt(0).Item("Qty") = QTY
                        IsScaleQty = True
                    End If

                Else
                    If dt.Rows.Count > 0 Then
                        ' For labels with zeros in positions 2–8, the price has tax removed: with
                        ' 1.25 and P_Tax 0.25, P_Price1 becomes 1.25 / 1.25 = 1.
                        dt(0).Item("P_Price1") = (BarcodeNo.Substring(7, 5) * 0.001) / (dt(0).Item("P_Tax") + 1)
                    End If
                End If
                IsScalePrice = True
            Else
                Dim value As String = ""
                If BarcodeNo.Substring(0, 7) <> "0000000" Then
                    ' Without price mode, the same five digits are the quantity itself: "01250"
                    ' becomes 1.25, rounded to three decimals.
                    QTY = (BarcodeNo.Substring(7, 5) * 0.001).ToString("N3")
                    If dt.Rows.Count = 0 Then
                        QTY = IIf(BarcodeNo.IndexOf("*") = -1, IIf(value = "", 1, value), Val(BarcodeNo.Split("*")(0)))
                        IsScale = False
                    End If
                    dt(0).Item("Qty") = QTY
                    IsScaleQty = True
                Else
                    ' A barcode starting with seven zeros carries a tax-inclusive price instead,
                    ' and tax is stripped the same way as above.
                    dt(0).Item("P_Price1") = (BarcodeNo.Substring(7, 5) * 0.001) / (dt(0).Item("P_Tax") + 1)
                    QTY = IIf(value = "", 1, value)
                End If
            End If

            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Adds a product to the return grid, or updates it there, from a barcode. Iscurrency=True only
    ''' reprices an existing row at the current currency rate. When no product matches, it handles
    ''' "+N" quantity entry or opens the search, and it clears the barcode box afterwards.
    ''' </summary>
    Public Sub FillData(BarcodeNo, Optional Iscurrency = False)
        TotalAndChangeVisible(False)
        ' Both product objects are created once and reused on every later scan.
        If Obj_BR_Products Is Nothing Then
            Obj_BR_Products = New SELNOLOR.BR_Products
        End If
        If Obj_DA_Products Is Nothing Then
            Obj_DA_Products = New DA_POS.DA_Products
        End If
        Try

            Dim obj As New SELNOLOR.BR_ProductsFlavor
            Dim objDa As New DA_POS.DA_ProductsFlavor
            obj.ProductBarcode = BarcodeNo
            Dim dtF As DataTable
            dtF = objDa.SelectByBarcodeNo(obj)

            ' A flavor barcode is swapped for its master barcode, so all flavors add to the master
            ' product's row.
            If dtF.Rows.Count > 0 Then
                Obj_BR_Products.ProductBarcode = dtF.Rows(0).Item("MasterBarcode")
            Else
                Obj_BR_Products.ProductBarcode = BarcodeNo
            End If
            Dim dtProducts As DataTable = Obj_DA_Products.GetProductsByBarcode(Obj_BR_Products)

            ' A 13-character code is also tried as a scale label, using its first seven characters
            ' as the product barcode. If ChkIsScale accepts it, that row, which now holds the
            ' weighed Qty or price, replaces the normal lookup result.
            If BarcodeNo.Length = 13 Then
                Obj_BR_Products.ProductBarcode = BarcodeNo.Substring(0, 7)
                Dim dtProductsScale As DataTable = Obj_DA_Products.GetProductsByBarcode(Obj_BR_Products)
                If dtProductsScale.Rows.Count > 0 Then
                    If ChkIsScale(BarcodeNo, dtProductsScale) Then
                        BarcodeNo = BarcodeNo.Substring(0, 7)
                        Obj_BR_Products.ProductBarcode = BarcodeNo
                        dtProducts = dtProductsScale
                    End If
                End If

            End If

            If dtProducts.Rows.Count > 0 Then
                Dim drow As DataRow = dtProducts.Rows(0)
                ' SellPrice is multiplied by the currency factor before any use, so totals, Price
                ' and repricing all use the converted value.
                drow("SellPrice") *= VarCurrencyValue
                Dim IsFound As Boolean = False
                ' Rows match on barcode only. RowIndex keeps the match for the update branch
                ' below.
                For I As Integer = 0 To gv_data.Rows.Count - 1
                    If drow("ProductBarcode") = gv_data.Rows(I).Cells("Col_Barcode").Value Then
                        IsFound = True
                        RowIndex = I
                        Exit For
                    End If
                Next
                If Not IsFound Then
                    Dim dt As DataTable
                    ' The grid's existing table is reused so that earlier rows are kept; GetTable
                    ' is used only when the grid is empty.
                    If gv_data.Rows.Count > 0 Then
                        dt = CType(gv_data.DataSource, DataTable)
                    Else
                        dt = GetTable()
                    End If
                    Dim dr As DataRow = dt.NewRow
                    dr("ID") = drow("ID")
                    dr("ProductBarcode") = drow("ProductBarcode")
                    dr("ItemName") = drow("ItemName")
                    dr("SellPrice") = drow("SellPrice")
                    ' A scale quantity is used once and then cleared, so the next scan defaults
                    ' back to 1.
                    If IsScaleQty Then
                        dr("Qty") = drow("Qty")
                    Else
                        dr("Qty") = 1
                    End If
                    IsScaleQty = False
                    dr("ReurnQty") = 1
                    ' TaxValue is Tax used as a rate on the row total. For example, price 5,
                    ' quantity 2 and Tax 0.15 give a total of 10 and a TaxValue of 1.5.
                    dr("Total") = drow("SellPrice") * dr("Qty")
                    dr("Tax") = drow("Tax")
                    dr("TaxValue") = drow("Tax") * dr("Total")
                    dr("Cost") = drow("Cost")
                    dr("DiscountPer") = 0
                    dr("GroupID") = drow("ProductsGroup")
                    dr("SInvoiceID") = -1
                    dr("SPrintNo") = 0
                    dr("SBranchID") = 1
                    dr("Price") = drow("SellPrice")
                    dr("ProductCost") = drow("Cost")
                    dr("TaxPer") = drow("Tax")
                    dr("serial") = "False"
                    dr("PtoductsDesc") = drow("ItemName")
                    dr("ServicePer") = 0
                    dr("IndexRow") = gv_data.Rows.Count + 1
                    dr("OfferQty") = 0
                    dr("OfferPrice") = 0
                    dr("Recycle") = "False"
                    dr("Disval") = 0
                    ' New items go in at position 0, so the newest scan shows at the top and is
                    ' selected and scrolled into view.
                    dt.Rows.InsertAt(dr, 0)
                    gv_data.SuspendLayout()
                    gv_data.DataSource = dt
                    gv_data.ResumeLayout()
                    gv_data.Rows(0).Selected = True
                    gv_data.FirstDisplayedScrollingRowIndex = 0
                Else
' Target of the "+N" jump below, which arrives here with RowIndex set to the selected row.
Label:
                    ' Repricing keeps the row's quantity and recalculates Total and TaxValue from
                    ' the converted SellPrice.
                    If Iscurrency = True Then
                        gv_data.Rows(RowIndex).Cells("Col_SellPrice").Value = Val(drow("SellPrice"))
                        gv_data.Rows(RowIndex).Cells("Col_Total").Value = Val(gv_data.Rows(RowIndex).Cells("Col_Qty").Value) * Val(drow("SellPrice"))
                        gv_data.Rows(RowIndex).Cells("Col_TaxValue").Value = Val(gv_data.Rows(RowIndex).Cells("Col_Total").Value) * Val(gv_data.Rows(RowIndex).Cells("Col_Tax").Value)
                        Iscurrency = False
                    Else
                        ' "+N" replaces the quantity rather than adding to it. Otherwise a repeat
                        ' scan adds 1, or the scale quantity. For example, a quantity of 2 at
                        ' price 5 and tax 0.15 becomes 3, 15 and 2.25.
                        If PlusQty > 0 Then
                            gv_data.Rows(RowIndex).Cells("Col_Qty").Value = PlusQty
                        Else
                            If IsScaleQty Then
                                gv_data.Rows(RowIndex).Cells("Col_Qty").Value = Val(gv_data.Rows(RowIndex).Cells("Col_Qty").Value) + drow("Qty")
                            Else
                                gv_data.Rows(RowIndex).Cells("Col_Qty").Value = Val(gv_data.Rows(RowIndex).Cells("Col_Qty").Value) + 1
                            End If
                            IsScaleQty = False
                        End If
                        gv_data.Rows(RowIndex).Cells("Col_Total").Value = Val(gv_data.Rows(RowIndex).Cells("Col_Qty").Value) * Val(gv_data.Rows(RowIndex).Cells("Col_SellPrice").Value)
                        gv_data.Rows(RowIndex).Cells("Col_TaxValue").Value = Val(gv_data.Rows(RowIndex).Cells("Col_Total").Value) * Val(gv_data.Rows(RowIndex).Cells("Col_Tax").Value)
                    End If
                    ' PlusQty is cleared after each use, so a later plain scan does not reuse it.
                    PlusQty = 0
                    gv_data.Rows(RowIndex).Selected = True
                    gv_data.FirstDisplayedScrollingRowIndex = RowIndex
                End If
                ' Every successful add or update ends by clearing the box, recalculating the
                ' invoice totals and clearing any barcode error.
                ResetBarcode()
                SumTotal()
                ErrorControls.Clear()
            Else
                If gv_data.Rows.Count > 0 Then
                    Dim plusIndex As Integer = Txt_Barcode.Text.IndexOf("+")
                    ' The text must start with "+" and have something after it, for example "+4".
                    ' The number after the plus is taken as the new quantity of the selected row.
                    If (Txt_Barcode.Text.Trim.Contains("+") And Txt_Barcode.Text.Trim.Length > 1) And plusIndex = 0 Then
                        RowIndex = gv_data.SelectedRows(0).Index
                        Dim txtx() As String = Txt_Barcode.Text.Trim.Split("+")
                        PlusQty = txtx(1)
                        GoTo Label
                    End If
                End If
                ' An unmatched code goes to the search dialog prefilled with the typed text; an
                ' item chosen there comes back through a nested FillData call.
                Btn_addProducts_Click(Nothing, Nothing, Txt_Barcode.Text.Trim)
                ' Only when the search added nothing is the error shown. The message dialog can
                ' retry FillData with the barcode box text.
                If Not IsSearchItem Then
                    If Txt_Barcode.Text.Trim <> "" Then
                        lbl_Error.ForeColor = Drawing.Color.Red
                        lbl_Error.Text = ResManager.GetString("ItemNameIsNotExsist")
                        ErrorControls.SetError(Txt_Barcode, lbl_Error.Text)
                        Dim Frm As New Frm_Message(lbl_Error.Text, ResManager.GetString("ErrorInIncomeBarcode"), True, Txt_Barcode.Text, False)
                        Frm.ShowDialog()
                        If Frm.Ok = True Then
                            FillData(Txt_Barcode.Text.Trim, False)
                        End If
                    End If
                    ResetBarcode()
                Else
                    ' The flag is reset so the next unmatched code starts fresh.
                    IsSearchItem = False
                End If

            End If

        Catch ex As Exception
            ' On any error the box is cleared and the error is logged but not rethrown, so the
            ' screen stays usable for the next scan.
            ResetBarcode()
            Log_Error(Text, "FillData", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Empties the barcode box and puts focus back in it, ready for the next scan.
    ''' </summary>
    Private Sub ResetBarcode()
        Txt_Barcode.Clear()
        Txt_Barcode.Focus()
    End Sub


End Class
