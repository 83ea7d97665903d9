' Keeps the purchase grid's line amounts consistent. It reformats numeric cells and footer labels
' to the currency's decimal count, recomputes each line's discount, tax and total, searches
' purchases by supplier invoice number, and refreshes a line from its item card. Every path works
' on the shared gv_data grid. Line recalculation reads the shared ColIndex to decide which
' discount field drives the other, then calls SumTotal for the footer. The item-card refresh
' writes fresh item fields into a row and then reruns the full recalculation.
Partial Public Class Frm_Purchase
    Inherits Frm_Design

    ''' <summary>
    ''' Turns each listed cell into a fixed-point string with VarCurrencyDecimalDigit places, so
    ''' afterwards the cells hold text rather than numbers; for example, with 2 digits a cost of
    ''' 3.456 becomes "3.46". CDec needs each of these cells to hold a value that converts to
    ''' Decimal.
    ''' </summary>
    Public Sub ChangeValuesByCurrency()
        For I As Integer = 0 To gv_data.Rows.Count - 1
            gv_data.Rows(I).Cells("Col_Qty").Value = CDec(gv_data.Rows(I).Cells("Col_Qty").Value).ToString("f" & VarCurrencyDecimalDigit)
            gv_data.Rows(I).Cells("Col_ItemCost").Value = CDec(gv_data.Rows(I).Cells("Col_ItemCost").Value).ToString("f" & VarCurrencyDecimalDigit)
            gv_data.Rows(I).Cells("Col_DiscountPer").Value = CDec(gv_data.Rows(I).Cells("Col_DiscountPer").Value).ToString("f" & VarCurrencyDecimalDigit)
            gv_data.Rows(I).Cells("Col_DiscountValue").Value = CDec(gv_data.Rows(I).Cells("Col_DiscountValue").Value).ToString("f" & VarCurrencyDecimalDigit)
            gv_data.Rows(I).Cells("Col_TaxValue").Value = CDec(gv_data.Rows(I).Cells("Col_TaxValue").Value).ToString("f" & VarCurrencyDecimalDigit)
            gv_data.Rows(I).Cells("Col_SellPrice").Value = CDec(gv_data.Rows(I).Cells("Col_SellPrice").Value).ToString("f" & VarCurrencyDecimalDigit)
            gv_data.Rows(I).Cells("Col_Bouns").Value = CDec(gv_data.Rows(I).Cells("Col_Bouns").Value).ToString("f" & VarCurrencyDecimalDigit)
            gv_data.Rows(I).Cells("Col_Total").Value = CDec(gv_data.Rows(I).Cells("Col_Total").Value).ToString("f" & VarCurrencyDecimalDigit)


            gv_data.Rows(I).Cells("Col_FirstCost").Value = CDec(gv_data.Rows(I).Cells("Col_FirstCost").Value).ToString("f" & VarCurrencyDecimalDigit)
            gv_data.Rows(I).Cells("Col_LastCost").Value = CDec(gv_data.Rows(I).Cells("Col_LastCost").Value).ToString("f" & VarCurrencyDecimalDigit)
            gv_data.Rows(I).Cells("Col_Cost").Value = CDec(gv_data.Rows(I).Cells("Col_Cost").Value).ToString("f" & VarCurrencyDecimalDigit)
            gv_data.Rows(I).Cells("Col_UnitPrice").Value = CDec(gv_data.Rows(I).Cells("Col_UnitPrice").Value).ToString("f" & VarCurrencyDecimalDigit)
            gv_data.Rows(I).Cells("Col_ServicePer").Value = CDec(gv_data.Rows(I).Cells("Col_ServicePer").Value).ToString("f" & VarCurrencyDecimalDigit)
            FillData(gv_data.Rows(I).Cells("Col_ProductBarcode").Value, True)
        Next
        ' Val reads the leading numeric part of the label text and yields 0 when there is none, so
        ' a blank label shows "0.00" with 2 digits.
        Lbl_Total.Text = Val(Lbl_Total.Text).ToString("f" & VarCurrencyDecimalDigit)
        Lbl_Discount.Text = Val(Lbl_Discount.Text).ToString("f" & VarCurrencyDecimalDigit)
        Lbl_Tax.Text = Val(Lbl_Tax.Text).ToString("f" & VarCurrencyDecimalDigit)
    End Sub

#Region "Calculate Tax & Discount"
    ''' <summary>
    ''' Recomputes every row, not only the edited one, because ColIndex sets the discount direction
    ''' for all rows at once. For example, with the percent column active, cost 10, qty 3 and 10%
    ''' give a discount of 3. The tax amount is addressed by position 11, so that column must stay
    ''' in that slot. The total is cost × qty + tax − discount, for example 30 + 4.05 − 3 = 31.05.
    ''' </summary>
    Public Sub ClcTaxAndDiscountGv()
        For I As Integer = 0 To gv_data.Rows.Count - 1
            If ColIndex = gv_data.Columns("Col_DiscountPer").Index Then
                gv_data.Rows(I).Cells("Col_DiscountValue").Value = gv_data.Rows(I).Cells("Col_ItemCost").Value * gv_data.Rows(I).Cells("Col_Qty").Value * gv_data.Rows(I).Cells("Col_DiscountPer").Value / 100
            ElseIf ColIndex = gv_data.Columns("Col_DiscountValue").Index Then
                ' When the discount value was edited, the percent is derived through SafePercent
                ' from that value and the line gross of cost × qty; Val first turns blank cells
                ' into 0.
                gv_data.Rows(I).Cells("Col_DiscountPer").Value = SafePercent(Val(gv_data.Rows(I).Cells("Col_DiscountValue").Value), (Val(gv_data.Rows(I).Cells("Col_ItemCost").Value) * Val(gv_data.Rows(I).Cells("Col_Qty").Value)))
            End If
            If RB_InvoiceWithTax.Checked = True Then
                Dim tax As DataRow = LineTaxRow(gv_data.Rows(I).Cells("Col_TaxPer").Value)
                ' The tax rate is read from the "TaxName" column of the DtTax row whose ID matches
                ' the line's tax combo value; a line without a match is taxed at 0. Example:
                ' cost 10, qty 3, discount 3, rate 15 gives (30 - 3) × 15 / 100 = 4.05.
                gv_data.Rows(I).Cells(11).Value = ((((gv_data.Rows(I).Cells("Col_ItemCost").Value * gv_data.Rows(I).Cells("Col_Qty").Value) - gv_data.Rows(I).Cells("Col_DiscountValue").Value) * If(tax Is Nothing, 0, tax("TaxName"))) / 100)
            Else
                gv_data.Rows(I).Cells(11).Value = 0
            End If
            gv_data.Rows(I).Cells("Col_Total").Value = ((gv_data.Rows(I).Cells("Col_ItemCost").Value * gv_data.Rows(I).Cells("Col_Qty").Value) + gv_data.Rows(I).Cells(11).Value) - gv_data.Rows(I).Cells("Col_DiscountValue").Value
        Next
        SumTotal()
    End Sub

    ''' <summary>
    ''' CheckedChanged fires on both checking and unchecking, so any switch of this button
    ''' recomputes every line against the current RB_InvoiceWithTax state.
    ''' </summary>
    Private Sub RB_InvoiceWithoutTax_CheckedChanged(sender As Object, e As EventArgs) Handles RB_InvoiceWithoutTax.CheckedChanged
        ClcTaxAndDiscountGv()
    End Sub



#End Region

    Private Sub Txt_SupplierInvoiceNumber_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_SupplierInvoiceNumber.KeyDown
        If e.KeyData = Keys.Down Then
            gv_data.Focus()
        End If
        ' Enter searches with the trimmed text. An empty box compares equal to Nothing in VB, so
        ' in that case the autocomplete list is dropped first.
        If e.KeyData = Keys.Enter Then
            If Txt_SupplierInvoiceNumber.Text = Nothing Then
                Txt_SupplierInvoiceNumber.AutoCompleteCustomSource = Nothing
            End If
            SearchBYSupplierInvoiceNumber(Txt_SupplierInvoiceNumber.Text.Trim)
        End If
    End Sub
    ''' <summary>
    ''' Search and Like1 both receive the same invoice number, and the first returned table replaces
    ''' the grid's data source. On any exception the error is logged and the grid keeps its previous
    ''' contents.
    ''' </summary>
    Public Sub SearchBYSupplierInvoiceNumber(ByVal SupplierInvoiceNumber)
        Try
            Obj_BR_MasterPurchase = New SELNOLOR.BR_MasterPurchase
            Obj_DA_MasterPurchase = New DA_POS.DA_MasterPurchase
            Obj_BR_MasterPurchase.Search = SupplierInvoiceNumber
            Obj_BR_MasterPurchase.Like1 = SupplierInvoiceNumber
            Dim Ds As DataSet = Obj_DA_MasterPurchase.GetProductsByProductsSearch(Obj_BR_MasterPurchase)
            gv_data.DataSource = Ds.Tables(0)

        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "Search", ex)

        End Try
    End Sub

    ''' <summary>
    ''' Double-click on the item name (or barcode) cell → open the item card
    ''' and re-read the item into the current row.
    ''' </summary>
    Private Sub gv_data_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles gv_data.CellDoubleClick
        If Not GridGuard.IsDataRow(sender, e) Then Return
        Dim ColName As String = gv_data.Columns(e.ColumnIndex).Name
        ' Only the barcode and description columns open the item card, and a blank barcode does
        ' nothing.
        If ColName <> "Col_ProductBarcode" AndAlso ColName <> "Col_PtoductsDesc" Then Return
        Dim Barcode As String = Convert.ToString(gv_data.Rows(e.RowIndex).Cells("Col_ProductBarcode").Value).Trim()
        If Barcode.Length = 0 Then Return
        Try
            Using FrmItem As New Frm_Products
                FrmItem.BarcodeV = Barcode
                FrmItem.StartPosition = FormStartPosition.CenterParent
                AppPermissions.ShowAsMenuScreen(FrmItem, Me)
            End Using
            ' Runs after ShowAsMenuScreen returns and the item form is disposed, so the row is
            ' re-read from stored item data.
            RefreshLineFromItem(e.RowIndex, Barcode)
        Catch ex As Exception
            PublicFunctions.ShowError(Me.Text, "gv_data_CellDoubleClick", ex, UiText.T("فتح كرت المادة"))
        End Try
    End Sub

    ''' <summary>
    ''' If the typed barcode / scanned name belongs to an inactive item, clear
    ''' the field and warn. Returns True when the entry is cancelled.
    ''' </summary>
    Private Function RefuseInactive(ByVal dt As DataTable) As Boolean
        If Not DA_POS.DA_Products.IsInactive(dt) Then
            Return False
        Else
            Txt_Barcode.Text = String.Empty
            ' The shown name comes from the first row of dt, so this branch relies on dt holding
            ' at least one row.
            MessageBox.Show(Me, UiText.T("المادة غير فعّالة") & ": " & Convert.ToString(dt.Rows(0)("ItemName")), Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, UiText.MsgRtl)
            Return True
        End If
    End Function

    ''' <summary>
    ''' After the item card is closed, pull fresh data for the edited item.
    ''' </summary>
    Private Sub RefreshLineFromItem(ByVal lineIndex As Integer, ByVal barcode As String)
        ' Ends without touching the grid when the index is out of range, for example when that row
        ' was removed while the card was open, or when the barcode matches no item.
        If lineIndex < 0 OrElse Not (lineIndex < gv_data.Rows.Count) Then Return
        Dim DtItem As DataTable = New DA_POS.DA_Products().GetProductsByBarcode(New SELNOLOR.BR_Products With {.ProductBarcode = barcode})
        If DtItem Is Nothing OrElse DtItem.Rows.Count = 0 Then Return
        Dim ItemRow As DataRow = DtItem.Rows(0)
        Dim GridRow As DataGridViewRow = gv_data.Rows(lineIndex)
        GridRow.Cells("Col_PtoductsDesc").Value = ItemRow("ItemName")
        ' The item's Units field goes into Col_UnitPrice, and TaxID goes into Col_TaxPer, the key
        ' LineTaxRow uses to look up the tax rate.
        GridRow.Cells("Col_UnitPrice").Value = ItemRow("Units")
        GridRow.Cells("Col_TaxPer").Value = ItemRow("TaxID")
        GridRow.Cells("Col_GroupID").Value = ItemRow("ProductsGroup")
        GridRow.Cells("Col_SellPrice").Value = ItemRow("SellPrice")
        ' A null EndDate leaves the existing expiry cell unchanged.
        If Not IsDBNull(ItemRow("EndDate")) Then GridRow.Cells("Col_ExpiryDate").Value = ItemRow("EndDate")
        ' Commits any pending cell edit so the recalculation reads committed values.
        gv_data.EndEdit()
        ClcTaxAndDiscountGv()
        SumTotal()
        gv_data.InvalidateRow(lineIndex)
    End Sub

    Private Sub btn_Keyboard_Click(sender As Object, e As EventArgs) Handles btn_Keyboard.Click
        ' Hiding before showing means a keyboard that is already up is closed and opened again.
        PublicFunctions.Keyboard_Hide()
        PublicFunctions.Keyboard_Show()

    End Sub

    ''' <summary>
    ''' Members start at 1, so no named member equals 0, the default value of an unset ValidType
    ''' variable.
    ''' </summary>
    Public Enum ValidType
        Number = 1
        Srt = 2
        Dob = 3
    End Enum

End Class
