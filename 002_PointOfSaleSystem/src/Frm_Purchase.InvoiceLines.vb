' Builds and maintains the purchase invoice's line grid (gv_data). A scanned or searched barcode
' goes through FillData or FillbySupInvNo, which look up the product and either insert a new line
' at the top or add one to the quantity of the line already holding that barcode. SumTotal then
' refreshes the count, total, discount and tax labels. The shared RowIndex field carries the
' matched row from the duplicate scan to the update branch. CommitGridEdits must run before the
' bound table is merged into a fresh GetTable table, or pending cell edits are lost; Search
' replaces the grid with a saved invoice's lines.
Imports SELNOLOR
Imports GeneralApp

Partial Public Class Frm_Purchase
    Inherits Frm_Design

#Region "Declare global variables"

#End Region

#Region "Get  Save and Update"

    ''' <summary>
    ''' Gives every line whose Col_Cost is 0 a cost basis by copying its entered Col_ItemCost into
    ''' first, last and current cost; lines with a nonzero cost keep theirs. Failures are logged and
    ''' then rethrown, so the caller still sees the error.
    ''' </summary>
    Public Sub CheckCost()

        Try
            For i As Integer = 0 To gv_data.Rows.Count - 1
                If gv_data.Rows(i).Cells("Col_Cost").Value = 0 Then
                    gv_data.Rows(i).Cells("Col_FirstCost").Value = gv_data.Rows(i).Cells("Col_ItemCost").Value
                    gv_data.Rows(i).Cells("Col_LastCost").Value = gv_data.Rows(i).Cells("Col_ItemCost").Value
                    gv_data.Rows(i).Cells("Col_Cost").Value = gv_data.Rows(i).Cells("Col_ItemCost").Value
                Else

                End If
            Next
        Catch ex As Exception
            Log_Error(Me.Text, "CheckCost", ex)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Passes both objects straight to Connection.OpenAndCloseConn, so forms can reach it through
    ''' this instance.
    ''' </summary>
    Public Sub OpenAndCloseConn(Con As Object, Cmd As Object)
        Connection.OpenAndCloseConn(Con, Cmd)
    End Sub
#End Region

#Region "Control Events"

    ''' <summary>
    ''' Clears the form through IsClear; no invoice lines are removed one by one here.
    ''' </summary>
    Private Sub Btn_Delete_Click(sender As System.Object, e As System.EventArgs)
        IsClear()
    End Sub

#End Region

    ''' <summary>
    ''' Opens the product search in purchase mode, limited to the selected warehouse (ToInt falls
    ''' back to 0 when nothing is selected). When the dialog returns OK, a multi-row selection
    ''' (DtSearchItems) takes priority over the single ProductBarcode. Each barcode goes through
    ''' FillData, so a product already on the invoice gets its quantity raised instead of a second
    ''' line. Errors are logged and not rethrown.
    ''' </summary>
    Private Sub Btn_addProducts_Click(sender As System.Object, e As System.EventArgs) Handles Btn_addProducts.Click
        Try
            Dim frm As New Frm_SearchProducts(True, "-1")
            frm.IsPurcahse = True
            frm.StoreID = ToInt(Cmb_Warehouse.SelectedValue, 0)
            ScreenChrome.ShowDialogFit(frm, Me)

            If frm.DialogResult = Windows.Forms.DialogResult.OK Then

                Dim DtSearch As DataTable = frm.DtSearchItems
                If Not DtSearch Is Nothing AndAlso DtSearch.Rows.Count > 0 Then

                    For i As Integer = 0 To DtSearch.Rows.Count - 1
                        FillData(DtSearch.Rows(i)("ProductBarcode").ToString.Trim)
                    Next

                Else
                    If Not IsNothing(frm.ProductBarcode) Then
                        FillData(frm.ProductBarcode.Trim)
                    End If
                End If

                Txt_Barcode.Focus()
            End If

        Catch ex As Exception
            Log_Error(Me.Text, "Btn_addProducts_Click", ex)
        End Try
    End Sub

#Region "Grid editing & calculation"

    ''' <summary>
    ''' Pushes pending edits into the bound DataTable. EndEdit on the grid alone can leave a
    ''' DataRowView in edit mode, and Merge copies only committed values. Without this, a quantity
    ''' the user had just typed would disappear when the grid is rebound to the merged table. When
    ''' the grid is not bound to a DataTable, nothing after EndEdit runs.
    ''' </summary>
    Private Sub CommitGridEdits()
        gv_data.EndEdit()
        Dim dt = TryCast(gv_data.DataSource, DataTable)
        If dt Is Nothing Then Exit Sub
        For Each drv As DataRowView In dt.DefaultView
            If drv.IsEdit Then drv.EndEdit()
        Next
    End Sub

    ''' <summary>
    ''' Returns one more than the highest Col_IndexRow in the grid. Val turns a blank cell into 0,
    ''' so an empty grid yields 1. Rows holding 1 and 3 yield 4, which means gaps left by deleted
    ''' lines are never reused.
    ''' </summary>
    Private Function NextIndexRow() As Integer
        Dim maxIdx As Integer = 0
        For Each r As DataGridViewRow In gv_data.Rows
            maxIdx = Math.Max(maxIdx, CInt(Val(r.Cells("Col_IndexRow").Value)))
        Next
        Return maxIdx + 1
    End Function

    ''' <summary>
    ''' Recomputes one line from its cells. The base is cost × qty minus the discount value. Tax is
    ''' added on that discounted base only when the invoice-with-tax option is checked and the
    ''' line's tax ID is found in DtTax. The rate comes from that tax row's TaxName column. Example:
    ''' cost 10, qty 3, discount 5 gives base 25; a rate of 15 gives tax 3.75 and total 28.75.
    ''' Without tax, the tax is 0 and the total is 25.
    ''' </summary>
    Private Sub RecalcRow(index As Integer)
        Dim row = gv_data.Rows(index)
        Dim base As Double = Val(row.Cells("Col_ItemCost").Value) * Val(row.Cells("Col_Qty").Value) - Val(row.Cells("Col_DiscountValue").Value)
        Dim taxVal As Double = 0
        If RB_InvoiceWithTax.Checked Then
            Dim tax As DataRow = LineTaxRow(row.Cells("Col_TaxPer").Value)
            If tax IsNot Nothing Then taxVal = base * Val(tax("TaxName")) / 100
        End If
        row.Cells("Col_TaxValue").Value = taxVal
        row.Cells("Col_Total").Value = base + taxVal
    End Sub

    ''' <summary>
    ''' The DtTax row of a line's tax ID (the Col_TaxPer value), or Nothing when the line has no
    ''' tax or its tax is not in DtTax (DtTax holds only active taxes).
    ''' </summary>
    Private Function LineTaxRow(taxId As Object) As DataRow
        ' Nothing, DBNull or non-numeric text fails TryParse and returns Nothing. As a result,
        ' RecalcRow treats such a line as untaxed and does not throw.
        Dim id As Long
        If Not Long.TryParse(Convert.ToString(taxId), id) Then Return Nothing
        ' Only the parsed Long reaches the filter expression, so the Select string always holds a
        ' plain number. When no row matches, FirstOrDefault returns Nothing.
        Return DtTax.Select("ID = " & id, "").FirstOrDefault()
    End Function
#End Region
#Region "Fill data in girdview"

    ''' <summary>
    ''' Creates an empty table with the full line schema. New lines are built on it, and the current
    ''' grid rows are merged into it. Merge matches columns by name, so these names, including
    ''' PtoductsDesc and Bouns, must keep exactly the spelling used by the bound table's columns.
    ''' </summary>
    Public Function GetTable() As DataTable
        Dim Dt As New DataTable
        Dt.Columns.Add("SInvoiceID", GetType(Integer))

        Dt.Columns.Add("ID", GetType(Integer))

        Dt.Columns.Add("ProductBarcode", GetType(String))

        Dt.Columns.Add("PtoductsDesc", GetType(String))

        Dt.Columns.Add("Qty", GetType(Double))

        Dt.Columns.Add("ItemCost", GetType(Double))

        Dt.Columns.Add("DiscountPer", GetType(Double))

        Dt.Columns.Add("DiscountValue", GetType(Double))
        Dt.Columns.Add("TaxPer", GetType(Integer))

        Dt.Columns.Add("TaxValue", GetType(Double))

        Dt.Columns.Add("SellPrice", GetType(Double))

        Dt.Columns.Add("Bouns", GetType(Double))

        Dt.Columns.Add("Total", GetType(Double))

        Dt.Columns.Add("FirstCost", GetType(Double))
        Dt.Columns.Add("LastCost", GetType(Double))
        Dt.Columns.Add("Cost", GetType(Double))
        Dt.Columns.Add("UnitPrice", GetType(Double))
        Dt.Columns.Add("serial", GetType(Boolean))
        Dt.Columns.Add("ServicePer", GetType(Double))

        Dt.Columns.Add("GroupID", GetType(Integer))
        Dt.Columns.Add("IndexRow", GetType(Integer))
        Dt.Columns.Add("ExpiryDate", GetType(Date))
        Dt.Columns.Add("Recycle", GetType(Boolean))

        Return Dt
    End Function
    ''' <summary>
    ''' Works like FillData, but looks up the barcode directly with no flavor-to-master step. When
    ''' nothing is found, the message dialog gets False and an empty string instead of the typed
    ''' barcode.
    ''' </summary>
    Public Sub FillbySupInvNo(BarcodeNo As Object, Optional Iscurrency As Object = False)

        TotalAndChangeVisible(False)
        Obj_BR_Products = New SELNOLOR.BR_Products
        Obj_DA_Products = New DA_POS.DA_Products

        Try

            Obj_BR_Products.ProductBarcode = BarcodeNo

            Dim DT_Products As DataTable = Obj_DA_Products.GetProductsByBarcode(Obj_BR_Products)
            If RefuseInactive(DT_Products) Then Return
            If DT_Products.Rows.Count > 0 Then
                ' Converts the product cost by VarCurrencyValue before anything reads it. The new
                ' line's ItemCost, TaxValue, Total and Cost then all use the converted figure.
                DT_Products.Rows(0)("Cost") = DT_Products.Rows(0)("Cost") * VarCurrencyValue

                Dim lineExists As Boolean = False

                ' The first grid row carrying the same barcode wins. Its index is stored in
                ' RowIndex, which the update branch below relies on.
                For i As Integer = 0 To gv_data.Rows.Count - 1
                    If DT_Products.Rows(0)("ProductBarcode") = gv_data.Rows(i).Cells("Col_ProductBarcode").Value Then
                        lineExists = True
                        RowIndex = i
                        Exit For
                    End If
                Next

                If lineExists = False Then

                    ' Builds a fresh schema table and merges the existing rows into it. This works
                    ' even when the grid is empty or its source lacks some columns, because Merge
                    ' adds any missing ones.
                    Dim DT As DataTable = GetTable()
                    If gv_data.Rows.Count > 0 Then
                        CommitGridEdits()
                        DT.Merge(CType(gv_data.DataSource, DataTable))
                    End If

                    Dim DR_InvoiceDetails As DataRow = DT.NewRow
                    DR_InvoiceDetails("ID") = DT_Products.Rows(0)("ID")
                    DR_InvoiceDetails("SInvoiceID") = -1
                    DR_InvoiceDetails("ProductBarcode") = DT_Products.Rows(0)("ProductBarcode")
                    DR_InvoiceDetails("PtoductsDesc") = DT_Products.Rows(0)("ItemName")
                    DR_InvoiceDetails("UnitPrice") = DT_Products.Rows(0)("Units")
                    DR_InvoiceDetails("Qty") = 1
                    DR_InvoiceDetails("ItemCost") = DT_Products.Rows(0)("Cost")
                    DR_InvoiceDetails("DiscountPer") = 0
                    DR_InvoiceDetails("TaxPer") = DT_Products.Rows(0)("TaxID")
                    DR_InvoiceDetails("serial") = "False"
                    DR_InvoiceDetails("ServicePer") = 0
                    DR_InvoiceDetails("GroupID") = DT_Products.Rows(0)("ProductsGroup")
                    DR_InvoiceDetails("SellPrice") = DT_Products.Rows(0)("SellPrice")

                    ' Continues the numbering from the grid's highest IndexRow, so each inserted
                    ' line gets a new, larger index.
                    DR_InvoiceDetails("IndexRow") = NextIndexRow()
                    DR_InvoiceDetails("ExpiryDate") = DT_Products.Rows(0)("EndDate")
                    DR_InvoiceDetails("Bouns") = 0
                    DR_InvoiceDetails("Recycle") = "False"
                    DR_InvoiceDetails("DiscountValue") = 0


                    ' Tax for a new line is taken from the product's own Tax column, with qty 1
                    ' and no discount, rather than through DtTax. Example: cost 20 and tax 5 give
                    ' 1, so the Total is 21.
                    DR_InvoiceDetails("TaxValue") = If(RB_InvoiceWithTax.Checked, DT_Products.Rows(0)("Cost") * DT_Products.Rows(0)("Tax") / 100, 0)

                    DR_InvoiceDetails("Total") = DT_Products.Rows(0)("Cost") + DR_InvoiceDetails("TaxValue")
                    DR_InvoiceDetails("FirstCost") = DT_Products.Rows(0)("FirstCost")
                    DR_InvoiceDetails("LastCost") = DT_Products.Rows(0)("FinalCost")
                    DR_InvoiceDetails("Cost") = DT_Products.Rows(0)("Cost")

                    ' Inserting at position 0 puts the newest product first. The grid is then
                    ' rebound and scrolled to the top so that line is visible and selected.
                    DT.Rows.InsertAt(DR_InvoiceDetails, 0)
                    gv_data.DataSource = DT
                    gv_data.Rows(0).Selected = True
                    gv_data.FirstDisplayedScrollingRowIndex = 0

                Else
                    ' When Iscurrency is set, the quantity stays as it is. The total becomes qty ×
                    ' cost minus the stored discount value, with no tax added and no RecalcRow
                    ' call.
                    If Iscurrency = True Then
                        Dim DiscountValue, DiscountPer As Double
                        DiscountValue = CType(gv_data.Rows(RowIndex).Cells("Col_DiscountValue").Value, Double)
                        DiscountPer = CType(gv_data.Rows(RowIndex).Cells("Col_DiscountPer").Value, Double)

                        Dim Cal_DiscountValue As Double = SafePercent(DiscountValue, Val(gv_data.Rows(RowIndex).Cells("Col_Qty").Value * Val(gv_data.Rows(RowIndex).Cells("Col_ItemCost").Value)))
                        Dim Cal_DiscountPer As Double = (DiscountPer / 100) * Val(gv_data.Rows(RowIndex).Cells("Col_Qty").Value * Val(gv_data.Rows(RowIndex).Cells("Col_ItemCost").Value))

                        gv_data.Rows(RowIndex).Cells("Col_Total").Value = ((Val(gv_data.Rows(RowIndex).Cells("Col_Qty").Value) * Val(gv_data.Rows(RowIndex).Cells("Col_ItemCost").Value))) - gv_data.Rows(RowIndex).Cells("Col_DiscountValue").Value
                        Iscurrency = False

                    Else
                        ' Adds one to the quantity before the discount figures are derived, so
                        ' both calculations use the new gross amount.
                        gv_data.Rows(RowIndex).Cells("Col_Qty").Value = Val(gv_data.Rows(RowIndex).Cells("Col_Qty").Value) + 1
                        Dim DiscountValue, DiscountPer As Double
                        DiscountValue = CType(gv_data.Rows(RowIndex).Cells("Col_DiscountValue").Value, Double)
                        DiscountPer = CType(gv_data.Rows(RowIndex).Cells("Col_DiscountPer").Value, Double)

                        Dim Cal_DiscountValue As Double = SafePercent(DiscountValue, Val(gv_data.Rows(RowIndex).Cells("Col_Qty").Value * Val(gv_data.Rows(RowIndex).Cells("Col_ItemCost").Value)))
                        Dim Cal_DiscountPer As Double = (DiscountPer / 100) * Val(gv_data.Rows(RowIndex).Cells("Col_Qty").Value * Val(gv_data.Rows(RowIndex).Cells("Col_ItemCost").Value))

                        ' A percentage above 0 is kept as is. Otherwise the percentage is derived
                        ' by SafePercent from the fixed discount value and the gross. IIf
                        ' evaluates both branches every time.
                        gv_data.Rows(RowIndex).Cells("Col_DiscountPer").Value = IIf(DiscountPer > 0, DiscountPer, Cal_DiscountValue)
                        ' A percentage above 0 is applied to the new gross: for cost 10, qty 2→3
                        ' and 10%, the value becomes 3. With no percentage, the fixed value is
                        ' kept.
                        gv_data.Rows(RowIndex).Cells("Col_DiscountValue").Value = IIf(Cal_DiscountPer > 0, Cal_DiscountPer, DiscountValue)

                        RecalcRow(RowIndex)
                    End If

                    gv_data.Rows(RowIndex).Selected = True
                    gv_data.FirstDisplayedScrollingRowIndex = RowIndex
                End If

                ' Resets the barcode box and error label for the next scan. The footer totals are
                ' recomputed after every add or increment.
                Txt_Barcode.Clear()
                Txt_Barcode.Focus()
                lbl_Error.Text = ""
                SumTotal()
            Else

                ' No product matched. The error is shown in the label, on the barcode box through
                ' the error provider and in a modal message, and the box is then cleared for a new
                ' scan.
                lbl_Error.ForeColor = Color.Red
                lbl_Error.Text = ResManager.GetString("ItemNameIsNotExsist")

                ErrorControls.SetError(Txt_Barcode, ResManager.GetString("ItemNameIsNotExsist"))

                Dim EX As New Frm_Message(ResManager.GetString("ItemNameIsNotExsist"), ResManager.GetString("ErrorInIncomeBarcode"), False, "", False)
                EX.ShowDialog()
                Txt_Barcode.Clear()
                Txt_Barcode.Focus()
            End If
        Catch ex As Exception
            Log_Error(Me.Text, "FillData", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Looks up the barcode in the flavor table first; a hit replaces it with the MasterBarcode.
    ''' Scanning a flavor barcode therefore adds or increments its master product's line, because
    ''' the duplicate check compares the product's ProductBarcode. Prices, tax and the increment
    ''' rules then follow the same path as FillbySupInvNo.
    ''' </summary>
    Public Sub FillData(BarcodeNo As Object, Optional Iscurrency As Object = False)

        TotalAndChangeVisible(False)
        Obj_BR_Products = New SELNOLOR.BR_Products
        Obj_DA_Products = New DA_POS.DA_Products
        Try
            Dim objFlavor As New BR_ProductsFlavor
            objFlavor.ProductBarcode = BarcodeNo
            Dim flavorDA As New DA_POS.DA_ProductsFlavor
            Dim dtFlavor As DataTable = flavorDA.SelectByBarcodeNo(objFlavor)
            If dtFlavor.Rows.Count > 0 Then
                Obj_BR_Products.ProductBarcode = dtFlavor.Rows(0)("MasterBarcode")
            Else
                Obj_BR_Products.ProductBarcode = BarcodeNo
            End If


            Dim DT_Products As DataTable = Obj_DA_Products.GetProductsByBarcode(Obj_BR_Products)
            If RefuseInactive(DT_Products) Then Return
            If DT_Products.Rows.Count > 0 Then
                ' Converts the cost to the invoice currency once, before the new line, its tax and
                ' its total read it.
                DT_Products.Rows(0)("Cost") = DT_Products.Rows(0)("Cost") * VarCurrencyValue
                Dim lineExists As Boolean = False

                ' Stores the first matching row in RowIndex for the increment branch below.
                For i As Integer = 0 To gv_data.Rows.Count - 1
                    If DT_Products.Rows(0)("ProductBarcode") = gv_data.Rows(i).Cells("Col_ProductBarcode").Value Then
                        lineExists = True
                        RowIndex = i
                        Exit For
                    End If
                Next

                If lineExists = False Then

                    ' Commits pending edits before merging, so that values being typed survive the
                    ' rebinding of the grid.
                    Dim DT As DataTable = GetTable()
                    If gv_data.Rows.Count > 0 Then
                        CommitGridEdits()
                        DT.Merge(CType(gv_data.DataSource, DataTable))
                    End If

                    Dim DR_InvoiceDetails As DataRow = DT.NewRow
                    DR_InvoiceDetails("ID") = DT_Products.Rows(0)("ID")
                    DR_InvoiceDetails("SInvoiceID") = -1
                    DR_InvoiceDetails("ProductBarcode") = DT_Products.Rows(0)("ProductBarcode")
                    DR_InvoiceDetails("PtoductsDesc") = DT_Products.Rows(0)("ItemName")
                    DR_InvoiceDetails("UnitPrice") = DT_Products.Rows(0)("Units")
                    DR_InvoiceDetails("Qty") = 1
                    DR_InvoiceDetails("ItemCost") = DT_Products.Rows(0)("Cost")
                    DR_InvoiceDetails("DiscountPer") = 0
                    DR_InvoiceDetails("TaxPer") = DT_Products.Rows(0)("TaxID")
                    DR_InvoiceDetails("serial") = "False"
                    DR_InvoiceDetails("ServicePer") = 0
                    DR_InvoiceDetails("GroupID") = DT_Products.Rows(0)("ProductsGroup")
                    DR_InvoiceDetails("SellPrice") = DT_Products.Rows(0)("SellPrice")

                    DR_InvoiceDetails("IndexRow") = NextIndexRow()
                    DR_InvoiceDetails("ExpiryDate") = DT_Products.Rows(0)("EndDate")
                    DR_InvoiceDetails("Bouns") = 0
                    DR_InvoiceDetails("Recycle") = "False"
                    DR_InvoiceDetails("DiscountValue") = 0


                    ' Tax on a new line uses the product's Tax percentage on the converted cost
                    ' for one unit. It is 0 when the invoice is not marked as taxed.
                    DR_InvoiceDetails("TaxValue") = If(RB_InvoiceWithTax.Checked, DT_Products.Rows(0)("Cost") * DT_Products.Rows(0)("Tax") / 100, 0)

                    DR_InvoiceDetails("Total") = DT_Products.Rows(0)("Cost") + DR_InvoiceDetails("TaxValue")
                    DR_InvoiceDetails("FirstCost") = DT_Products.Rows(0)("FirstCost")
                    DR_InvoiceDetails("LastCost") = DT_Products.Rows(0)("FinalCost")
                    DR_InvoiceDetails("Cost") = DT_Products.Rows(0)("Cost")

                    DT.Rows.InsertAt(DR_InvoiceDetails, 0)
                    gv_data.DataSource = DT
                    gv_data.Rows(0).Selected = True
                    gv_data.FirstDisplayedScrollingRowIndex = 0

                Else
                    ' Recomputes the total as gross minus the stored discount value, with no tax
                    ' and no quantity change.
                    If Iscurrency = True Then
                        Dim DiscountValue, DiscountPer As Double
                        DiscountValue = CType(gv_data.Rows(RowIndex).Cells("Col_DiscountValue").Value, Double)
                        DiscountPer = CType(gv_data.Rows(RowIndex).Cells("Col_DiscountPer").Value, Double)

                        Dim Cal_DiscountValue As Double = SafePercent(DiscountValue, Val(gv_data.Rows(RowIndex).Cells("Col_Qty").Value * Val(gv_data.Rows(RowIndex).Cells("Col_ItemCost").Value)))
                        Dim Cal_DiscountPer As Double = (DiscountPer / 100) * Val(gv_data.Rows(RowIndex).Cells("Col_Qty").Value * Val(gv_data.Rows(RowIndex).Cells("Col_ItemCost").Value))

                        gv_data.Rows(RowIndex).Cells("Col_Total").Value = ((Val(gv_data.Rows(RowIndex).Cells("Col_Qty").Value) * Val(gv_data.Rows(RowIndex).Cells("Col_ItemCost").Value))) - gv_data.Rows(RowIndex).Cells("Col_DiscountValue").Value
                        Iscurrency = False

                    Else
                        ' Raises the quantity by one. Discounts are then re-derived, and RecalcRow
                        ' rebuilds tax and total from the updated cells.
                        gv_data.Rows(RowIndex).Cells("Col_Qty").Value = Val(gv_data.Rows(RowIndex).Cells("Col_Qty").Value) + 1
                        Dim DiscountValue, DiscountPer As Double
                        DiscountValue = CType(gv_data.Rows(RowIndex).Cells("Col_DiscountValue").Value, Double)
                        DiscountPer = CType(gv_data.Rows(RowIndex).Cells("Col_DiscountPer").Value, Double)

                        Dim Cal_DiscountValue As Double = SafePercent(DiscountValue, Val(gv_data.Rows(RowIndex).Cells("Col_Qty").Value * Val(gv_data.Rows(RowIndex).Cells("Col_ItemCost").Value)))
                        Dim Cal_DiscountPer As Double = (DiscountPer / 100) * Val(gv_data.Rows(RowIndex).Cells("Col_Qty").Value * Val(gv_data.Rows(RowIndex).Cells("Col_ItemCost").Value))

                        gv_data.Rows(RowIndex).Cells("Col_DiscountPer").Value = IIf(DiscountPer > 0, DiscountPer, Cal_DiscountValue)
                        gv_data.Rows(RowIndex).Cells("Col_DiscountValue").Value = IIf(Cal_DiscountPer > 0, Cal_DiscountPer, DiscountValue)

                        RecalcRow(RowIndex)
                    End If


                    gv_data.Rows(RowIndex).Selected = True
                    gv_data.FirstDisplayedScrollingRowIndex = RowIndex
                End If

                Txt_Barcode.Clear()
                Txt_Barcode.Focus()
                lbl_Error.Text = ""
                SumTotal()
            Else

                lbl_Error.ForeColor = Color.Red
                lbl_Error.Text = ResManager.GetString("ItemNameIsNotExsist")

                ErrorControls.SetError(Txt_Barcode, ResManager.GetString("ItemNameIsNotExsist"))

                ' Unlike FillbySupInvNo, this passes True and the text in the barcode box to the
                ' message. That text may differ from BarcodeNo when the call came from the search
                ' dialog.
                Dim EX As New Frm_Message(ResManager.GetString("ItemNameIsNotExsist"), ResManager.GetString("ErrorInIncomeBarcode"), True, Txt_Barcode.Text, False)
                EX.ShowDialog()
                Txt_Barcode.Clear()
                Txt_Barcode.Focus()
            End If
        Catch ex As Exception
            Log_Error(Me.Text, "FillData", ex)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Refreshes the footer labels from the grid. The product count is the number of lines, not the
    ''' summed quantity. The total and tax are plain sums of each line's cells. The discount sum
    ''' skips Nothing and DBNull cells.
    ''' </summary>
    Public Sub SumTotal()

        Lbl_ProductsNo.Text = gv_data.Rows.Count

        Dim vTotal As Double = 0
        Dim vTaxValue As Double = 0
        Dim vDiscountValue As Double = 0

        For i As Integer = 0 To gv_data.Rows.Count - 1
            vTotal += gv_data.Rows(i).Cells("Col_Total").Value
            vTaxValue += gv_data.Rows(i).Cells("Col_TaxValue").Value

            Dim obj = gv_data.Rows(i).Cells("Col_DiscountValue").Value
            If obj IsNot Nothing AndAlso Not IsDBNull(obj) Then
                vDiscountValue = vDiscountValue + Convert.ToDouble(obj)
            End If
        Next

        Lbl_Discount.Text = vDiscountValue.ToString("0.000")

        ' The total is re-read through Val and formatted to three decimals. The tax label is
        ' assigned the raw sum without formatting.
        Lbl_Total.Text = (vTotal)
        Lbl_Total.Text = Val(Lbl_Total.Text).ToString("0.000")

        Lbl_Tax.Text = (vTaxValue)
    End Sub

#Region "Control events"

    ''' <summary>
    ''' KeyPress filter for numeric text boxes. A key passes when its character code is above Min
    ''' and at most Max. Backspace (8) always passes. Number allows only the digits 48–57, because
    ''' 47 itself is rejected. Dob also allows 46 '.' and 47 '/' until the text contains a '.',
    ''' after which Min becomes 47 and only digits pass. Srt accepts everything. Any other type
    ''' leaves Min and Max at 0, so every key but backspace is blocked.
    ''' </summary>
    Public Sub numeric_(txt As TextBox, e As KeyPressEventArgs, Optional Type As ValidType = ValidType.Number)
        Dim Min As Integer
        Dim Max As Integer

        Select Case Type
            Case ValidType.Number
                Min = 47
                Max = 57
            Case ValidType.Srt
                Exit Sub
            Case ValidType.Dob
                Min = 45
                Max = 57
        End Select
        If Min = 45 AndAlso txt.Text.Contains(".") Then
            Min = 47
        End If

        Dim Ch As Short = Asc(e.KeyChar)
        If Ch = 8 Then
            Ch = 8
            Exit Sub
        End If
        If Ch <= Min Or Ch > Max Then
            Ch = 0
        End If
        If Ch = 0 Then
            e.Handled = True
        End If
    End Sub

#End Region

#Region "Search"

    ''' <summary>
    ''' Loads the saved detail lines of the given invoice ID and binds them as the grid's source.
    ''' AutoGenerateColumns is turned off so only the designer's columns show. Footer visibility is
    ''' reset afterwards, and errors are logged rather than rethrown.
    ''' </summary>
    Public Sub Search(InvoiceNo As Object)

        Obj_BR_DetailsPurchase = New SELNOLOR.BR_DetailsPurchase
        Obj_DA_DetailsPurchase = New DA_POS.DA_DetailsPurchase

        Try

            Obj_BR_DetailsPurchase.SInvoiceID = InvoiceNo
            Dim DT_DetailsPurchase As DataTable = Obj_DA_DetailsPurchase.SelectBySInvoiceID(Obj_BR_DetailsPurchase)

            gv_data.AutoGenerateColumns = False
            gv_data.DataSource = DT_DetailsPurchase

            TotalAndChangeVisible(False)

        Catch ex As Exception
            Log_Error(Me.Text, "Search", ex)
        End Try
    End Sub

#End Region

End Class
