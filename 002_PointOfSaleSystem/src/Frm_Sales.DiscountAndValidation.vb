' Handles the sales form's keypad, discount entry, grid editing, hotkeys and pre-save checks.
' Btn_Done applies the value typed in txt_Calc in one of two ways. With the discount box
' unchecked, it writes the value into the current row's quantity, price or return-quantity cell.
' With it checked, it tests the value against the limits in the first row of DtPermissions and
' then lets CalcDiscount set Lbl_Discount. Each cell change calls SumTotal, and CalcDiscount calls
' it too. Barcode Enter and the function keys lead to FillData, the other form buttons or
' Btn_Save, which prepares the payment labels before calling SaveInvoice.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.ComponentModel
Imports System.Drawing.Printing
Imports System.Drawing.Imaging
Imports System.Data.OleDb
Imports BL_POS.PublicClass
Imports System.Text
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Management
Imports System.IO.Compression
Imports CrystalDecisions.Windows.Forms
Imports System.Drawing.Text

Partial Public Class Frm_Sales
    Inherits Frm_Design

    ''' <summary>
    ''' Adds a decimal point only while the text is shorter than oklength. Empty text first becomes
    ''' "0.", and the Contains test then stops a second point, so "0." is never doubled and "12.5"
    ''' stays unchanged.
    ''' </summary>
    Private Sub Btn_Dot_Click(sender As Object, e As EventArgs) Handles Btn_Dot.Click
        If txt_Calc.Text.Length < oklength Then

            If txt_Calc.Text = "" Then
                txt_Calc.Text = "0."
            End If
            If Not txt_Calc.Text.Contains(".") Then
                txt_Calc.Text += "."
            End If
        End If
    End Sub

    ''' <summary>
    ''' With no grid rows, nothing is applied and focus simply returns to the barcode box. Otherwise
    ''' the value is validated, written to a cell or used as a discount, and the calculator panel is
    ''' reset only when CalcDiscount succeeds.
    ''' </summary>
    Private Sub Btn_Done_Click(sender As Object, e As EventArgs) Handles Btn_Done.Click
        If gv_data.Rows.Count > 0 Then
            ' Outside discount mode, zero is rejected because the value is about to replace a
            ' quantity or price.
            If Cb_Discount.Checked = False Then ''for value 
                If Val(txt_Calc.Text) = 0 Then
                    ErrorControls.SetError(Btn_Delete, ResManager.GetString("PleaseEnterValueGraterThanZero"))
                    Dim frm_msg As New Frm_Message((ResManager.GetString("PleaseEnterValueGraterThanZero")), ResManager.GetString("ErrorInValue"), False, "", False)
                    frm_msg.ShowDialog()
                    txt_Calc.Focus()
                    Exit Sub
                End If

            Else ''for percen
                ' DiscountLimit, a percentage cap, takes precedence. DiscountLimitVal, an amount
                ' cap, is consulted only when DiscountLimit is not above zero. With both at zero,
                ' or with no permission row, no cap is applied.
                If DtPermissions.Rows.Count > 0 Then
                    If DtPermissions.Rows(0)("DiscountLimit") > 0 Then
                        If Cb_DisPer.Checked Then
                            ' In percent mode, the typed percentage is compared with the cap
                            ' directly. With a cap of 10, typing 12 is rejected.
                            If Val(txt_Calc.Text) > DtPermissions.Rows(0)("DiscountLimit") Then
                                ErrorControls.SetError(Btn_Delete, ResManager.GetString("PleaseEnterLimitDisPer") & " " & DtPermissions.Rows(0)("DiscountLimit") & " %")
                                Dim frm_msg As New Frm_Message((ResManager.GetString("PleaseEnterLimitDisPer") & " " & DtPermissions.Rows(0)("DiscountLimit") & " %"), ResManager.GetString("ErrorInValue"), False, "", False)
                                frm_msg.ShowDialog()
                                txt_Calc.Focus()
                                Exit Sub
                            End If
                        Else
                            ' In value mode, the percentage cap is turned into an amount of
                            ' Lbl_Total. With a total of 200 and a cap of 10, the most allowed is
                            ' 20, so typing 25 is rejected and the message shows 20.
                            If Val(txt_Calc.Text) > Lbl_Total.Text * (DtPermissions.Rows(0)("DiscountLimit") / 100) Then
                                ErrorControls.SetError(Btn_Delete, ResManager.GetString("PleaseEnterLimitDisPer") & " " & Lbl_Total.Text * (DtPermissions.Rows(0)("DiscountLimit") / 100))
                                Dim frm_msg As New Frm_Message((ResManager.GetString("PleaseEnterLimitDisPer") & " " & Lbl_Total.Text * (DtPermissions.Rows(0)("DiscountLimit") / 100)), ResManager.GetString("ErrorInValue"), False, "", False)
                                frm_msg.ShowDialog()
                                txt_Calc.Focus()
                                Exit Sub
                            End If
                        End If
                    ElseIf DtPermissions.Rows(0)("DiscountLimitVal") > 0 Then
                        If Cb_DisPer.Checked Then
                            ' In percent mode with an amount cap, the cap is turned into a
                            ' percentage of Lbl_Total. A cap of 30 on a total of 200 allows 15%,
                            ' so typing 20 is rejected.
                            If Val(txt_Calc.Text) > DtPermissions.Rows(0)("DiscountLimitVal") / Lbl_Total.Text * 100 Then
                                ErrorControls.SetError(Btn_Delete, ResManager.GetString("PleaseEnterLimitDisPer") & " " & DtPermissions.Rows(0)("DiscountLimitVal") / Lbl_Total.Text * 100 & " %")
                                Dim frm_msg As New Frm_Message((ResManager.GetString("PleaseEnterLimitDisPer") & " " & DtPermissions.Rows(0)("DiscountLimitVal") / Lbl_Total.Text * 100 & " %"), ResManager.GetString("ErrorInValue"), False, "", False)
                                frm_msg.ShowDialog()
                                txt_Calc.Focus()
                                Exit Sub
                            End If
                        Else
                            ' In value mode with an amount cap, the typed amount is compared with
                            ' the cap directly.
                            If Val(txt_Calc.Text) > DtPermissions.Rows(0)("DiscountLimitVal") Then
                                ErrorControls.SetError(Btn_Delete, ResManager.GetString("PleaseEnterLimitDisValue") & " " & DtPermissions.Rows(0)("DiscountLimitVal"))
                                Dim frm_msg As New Frm_Message((ResManager.GetString("PleaseEnterLimitDisValue") & " " & DtPermissions.Rows(0)("DiscountLimitVal")), ResManager.GetString("ErrorInValue"), False, "", False)
                                frm_msg.ShowDialog()
                                txt_Calc.Focus()
                                Exit Sub
                            End If
                        End If
                    End If
                End If
            End If
            ' Runs whenever the value is nonzero, even in discount mode. In that case no cell is
            ' written, but the current row's total and tax are still recomputed.
            If Val(txt_Calc.Text) <> 0 Then  ''for edit value inside texts 
                ' ColIndex chooses the target cell: 6 is quantity, 5 is sell price and 7 is return
                ' quantity. Quantity and price are rounded to VarCurrencyDecimalDigit places.
                If ColIndex = 6 And Cb_Discount.Checked = False Then
                    gv_data.CurrentRow.Cells("Col_Qty").Value = Math.Round(CDec(txt_Calc.Text), VarCurrencyDecimalDigit)
                ElseIf ColIndex = 5 And Cb_Discount.Checked = False Then
                    gv_data.CurrentRow.Cells("Col_SellPrice").Value = Math.Round(CDec(txt_Calc.Text), VarCurrencyDecimalDigit)
                ElseIf ColIndex = 7 And Cb_Discount.Checked = False Then
                    ' A return quantity cannot exceed the row's quantity. With a quantity of 3,
                    ' typing 4 is rejected and nothing is written.
                    If Val(txt_Calc.Text) > gv_data.CurrentRow.Cells("Col_Qty").Value Then
                        ErrorControls.SetError(Btn_Delete, ResManager.GetString("ReturnQtyMustbeLessThanOrEqualQty"))
                        Dim frm_msg As New Frm_Message((ResManager.GetString("ReturnQtyMustbeLessThanOrEqualQty")), ResManager.GetString("ErrorInValue"), False, "", False)
                        frm_msg.ShowDialog()
                        txt_Calc.Focus()
                        Exit Sub
                    End If
                    gv_data.CurrentRow.Cells("Col_ReurnQty").Value = Val(txt_Calc.Text)
                End If

                ' In sales-back mode, the row total uses the return quantity, so 2 returned at a
                ' price of 5 gives 10. Otherwise it uses the sold quantity.
                If RB_SalesBack.Checked = True Then
                    gv_data.CurrentRow.Cells("Col_Total").Value = Val(gv_data.CurrentRow.Cells("Col_ReurnQty").Value) * Val(gv_data.CurrentRow.Cells("Col_SellPrice").Value)
                Else
                    gv_data.CurrentRow.Cells("Col_Total").Value = Val(gv_data.CurrentRow.Cells("Col_Qty").Value) * Val(gv_data.CurrentRow.Cells("Col_SellPrice").Value)
                End If
                ' Tax is the row total multiplied by Col_Tax as stored. A Col_Tax of 0.15 on a
                ' total of 10 gives 1.5.
                gv_data.CurrentRow.Cells("Col_TaxValue").Value = Val(gv_data.CurrentRow.Cells("Col_Total").Value) * Val(gv_data.CurrentRow.Cells("Col_Tax").Value)
            End If
            ' CalcDiscount also returns True when the discount box is unchecked, so the panel
            ' closes after every successful edit. On False, the panel and the typed value stay in
            ' place for correction.
            If CalcDiscount() = True Then
                txt_Calc.Text = ""
                Gb_Calc.Visible = False
                Cb_DisValue.Visible = False
                Cb_DisPer.Visible = False
                Cb_Discount.Checked = False
            End If
            ' Restores full-row selection and reselects the current row.
            gv_data.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            gv_data.Rows(gv_data.CurrentRow.Index).Selected = True
        End If
        Txt_Barcode.Focus()
    End Sub
    ''' <summary>
    ''' Returns False after showing an error when the discount exceeds Lbl_Total. Otherwise, in
    ''' discount mode, it sets Lbl_Discount and calls SumTotal. A value discount is used as typed
    ''' and rounded. A percentage is applied to the sum of every row's Col_Total: rows of 120 and 80
    ''' at 5% give 10. That percentage result is not rounded.
    ''' </summary>
    Public Function CalcDiscount() As Boolean
        If Cb_Discount.Checked = True Then
            If Cb_DisValue.Checked = True Then
                If Val(txt_Calc.Text) > Val(Lbl_Total.Text) Then
                    ErrorControls.SetError(Btn_Delete, ResManager.GetString("DiscountTotalMustBeLessThanTotal"))
                    Dim frm_msg As New Frm_Message((ResManager.GetString("DiscountTotalMustBeLessThanTotal")), ResManager.GetString("ErrorInValue"), False, "", False)
                    frm_msg.ShowDialog()
                    txt_Calc.Focus()
                    Return False
                Else
                    ' CDec cannot convert an empty string, so the IIf maps empty text to 0 first.
                    Lbl_Discount.Text = Math.Round(CDec(IIf(txt_Calc.Text = "", 0, txt_Calc.Text)), VarCurrencyDecimalDigit)
                End If
            Else
                ' The percentage base is the sum of all rows' Col_Total cells, not Lbl_Total.
                ' Lbl_Total is used only as the upper bound.
                Dim TotalCellsValue As Double = 0
                For i As Integer = 0 To gv_data.Rows.Count - 1
                    TotalCellsValue += gv_data.Rows(i).Cells("Col_Total").Value
                Next
                If Val(Val(TotalCellsValue) * Val(txt_Calc.Text) / 100) > Val(Lbl_Total.Text) Then
                    ErrorControls.SetError(Btn_Delete, ResManager.GetString("DiscountTotalMustBeLessThanTotal"))
                    Dim frm_msg As New Frm_Message((ResManager.GetString("DiscountTotalMustBeLessThanTotal")), ResManager.GetString("ErrorInValue"), False, "", False)
                    frm_msg.ShowDialog()
                    txt_Calc.Focus()
                    Return False
                Else
                    Lbl_Discount.Text = Val(TotalCellsValue) * Val(txt_Calc.Text) / 100
                End If
            End If
            SumTotal()
        End If
        Return True
    End Function

    ''' <summary>
    ''' Every cell change, including the ones written by Btn_Done, calls SumTotal.
    ''' </summary>
    Private Sub gv_data_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles gv_data.CellValueChanged

        SumTotal()
    End Sub

    ''' <summary>
    ''' Enter on an empty barcode saves the invoice, but only when SalesEnterActive is on and the
    ''' grid has rows. In every other case, the trimmed text, even an empty one, goes to FillData
    ''' and focus returns to the barcode box.
    ''' </summary>
    Private Sub Txt_Barcode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Txt_Barcode.KeyDown
        If e.KeyData = Keys.Enter Then
            If Txt_Barcode.Text.Trim = "" Then
                If PublicVariables.SalesEnterActive Then
                    If gv_data.Rows.Count > 0 Then
                        Btn_Save_Click(sender, e)
                        Exit Sub
                    End If
                End If
            End If
            FillData(Txt_Barcode.Text.Trim, False)
            Txt_Barcode.Select()
            Txt_Barcode.Focus()
        End If
    End Sub


    ''' <summary>
    ''' Key filtering for the calculator box is left to numeric_ with ValidType.Dob.
    ''' </summary>
    Private Sub txt_Calc_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txt_Calc.KeyPress
        numeric_(txt_Calc, e, ValidType.Dob)
    End Sub

    ''' <summary>
    ''' Shows or hides the discount options and calculator panel only while rows exist. With an
    ''' empty grid the panel keeps its state, and focus always returns to the barcode box.
    ''' </summary>
    Private Sub Cb_Discount_CheckedChanged(sender As Object, e As EventArgs) Handles Cb_Discount.CheckedChanged
        If gv_data.Rows.Count > 0 Then
            If Cb_Discount.Checked = True Then
                Cb_DisPer.Visible = True
                Cb_DisValue.Visible = True
                Gb_Calc.Visible = True
            Else
                Cb_DisPer.Visible = False
                Cb_DisValue.Visible = False
                Gb_Calc.Visible = False
            End If
        End If
        Txt_Barcode.Focus()
    End Sub

    ''' <summary>
    ''' Ctrl+A turns on multi-select and Delete hides the calculator panel. Any other key turns
    ''' multi-select off, so a multi-row selection lasts only until the next other key.
    ''' </summary>
    Private Sub gv_data_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles gv_data.KeyDown
        If e.KeyData = (Keys.Control Or Keys.A) Then ''select all rows with ctrl + A
            gv_data.MultiSelect = True
        ElseIf e.KeyData = Keys.Delete Then ''delete key
            Gb_Calc.Visible = False
        Else
            gv_data.MultiSelect = False
        End If
    End Sub

    ''' <summary>
    ''' This handler and Cb_DisValue_CheckedChanged keep exactly one of the two boxes checked.
    ''' Setting the other box runs its handler, which then assigns this box the value it already
    ''' has, so no further change event fires.
    ''' </summary>
    Private Sub Cb_DisPer_CheckedChanged(sender As Object, e As EventArgs) Handles Cb_DisPer.CheckedChanged
        If Cb_DisPer.Checked = True Then
            Cb_DisValue.Checked = False
        Else
            Cb_DisValue.Checked = True
        End If
        Txt_Barcode.Focus()
    End Sub

    ''' <summary>
    ''' Mirror of Cb_DisPer_CheckedChanged. Unchecking value mode switches to percent mode.
    ''' </summary>
    Private Sub Cb_DisValue_CheckedChanged(sender As Object, e As EventArgs) Handles Cb_DisValue.CheckedChanged
        If Cb_DisValue.Checked = True Then
            Cb_DisPer.Checked = False
        Else
            Cb_DisPer.Checked = True
        End If
        Txt_Barcode.Focus()
    End Sub

    ''' <summary>
    ''' Function keys call the same handlers as the buttons. Btn_addProducts_Click takes an extra
    ''' empty string argument.
    ''' </summary>
    Private Sub Frm_Sales_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ''hotkeys
        If e.KeyData() = Keys.F1 Then
            Btn_addProducts_Click(sender, e, "")

        ElseIf e.KeyData = Keys.F2 Then ''search invoice
            Btn_SearchInvoice_Click(sender, e)

        ElseIf e.KeyData = Keys.F3 Then ''hold invoice
            Btn_HoldInvoice_Click(sender, e)

        ElseIf e.KeyData = Keys.F4 Then ''open drawer
            Btn_Opendrawer_Click(sender, e)

        ElseIf e.KeyData = Keys.F12 Then ''save
            Btn_Save_Click(sender, e)

        ElseIf e.KeyData = Keys.F11 Then ''item description
            If gv_data.Rows.Count > 0 Then
                Dim frm As New Frm_ItemDescriptions
                Dim Index As Integer
                ' Index ends on the row of the last entry in SelectedCells. With nothing selected
                ' it stays 0, so the first row is edited.
                For i As Integer = 0 To gv_data.SelectedCells.Count - 1
                    Index = gv_data.SelectedCells.Item(i).RowIndex
                Next
                frm.Desc = gv_data.Rows(Index).Cells("Col_ItemName").Value
                frm.ShowDialog()
                Dim DialogResult As DialogResult = frm.DialogResult
                ' The edited description is written back into Col_ItemName only when the dialog
                ' closes with OK.
                If DialogResult = DialogResult.OK Then
                    gv_data.Rows(Index).Cells("Col_ItemName").Value = frm.Desc
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Columns 5, 6 and 8 are shown with VarCurrencyDecimalDigit decimals, so with 2 digits, 3.5
    ''' displays as "3.50". Values CDec cannot convert keep their text because the exception is
    ''' swallowed, yet FormattingApplied is still set.
    ''' </summary>
    Private Sub gv_data_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles gv_data.CellFormatting
        If e.ColumnIndex = 5 Or e.ColumnIndex = 6 Or e.ColumnIndex = 8 Then
            Try
                e.Value = CDec(e.Value).ToString("f" & VarCurrencyDecimalDigit)
            Catch ex As Exception
            End Try
            e.FormattingApplied = True
        End If
    End Sub
    ''' <summary>
    ''' Checks run in order and stop at the first failure. Each failure sets lbl_Error in red, flags
    ''' the control through ErrorControls and shows a modal message. Any exception is caught, and
    ''' the function then falls through to False.
    ''' </summary>
    Function IsValid() As Boolean
        Try
            If Not gv_data.Rows.Count > 0 Then
                lbl_Error.Text = ResManager.GetString("PleaseEnterProductsForInvoice")
                lbl_Error.ForeColor = Color.Red

                ErrorControls.SetError(Txt_Barcode, (ResManager.GetString("PleaseEnterProductsForInvoice")))

                Dim frm_msg As New Frm_Message((ResManager.GetString("PleaseEnterProductsForInvoice")), ResManager.GetString("ErrorInAdd"), False, "", False)
                frm_msg.ShowDialog()
                Return False
            End If
            ' A combo fails only when its text is empty and nothing is selected. Typed text alone
            ' passes.
            If Cmb_PointNo.Text = ("") And Cmb_PointNo.SelectedIndex = -1 Then
                lbl_Error.Text = ResManager.GetString("PleaseSelectSellPoint")
                lbl_Error.ForeColor = Color.Red
                ErrorControls.SetError(Cmb_PointNo, (ResManager.GetString("PleaseSelectSellPoint")))
                Dim frm_msg As New Frm_Message((ResManager.GetString("PleaseSelectSellPoint")), ResManager.GetString("ErrorInAdd"), False, "", False)
                frm_msg.ShowDialog()
                Cmb_PointNo.Focus()
                Return False
            End If
            If Cmb_Customers.Text = ("") And Cmb_Customers.SelectedIndex = -1 Then
                lbl_Error.Text = ResManager.GetString("PleaseSelectCustomerName")
                lbl_Error.ForeColor = Color.Red
                ErrorControls.SetError(Cmb_Customers, (ResManager.GetString("PleaseSelectCustomerName")))
                Dim frm_msg As New Frm_Message((ResManager.GetString("PleaseSelectCustomerName")), ResManager.GetString("ErrorInAdd"), False, "", False)
                frm_msg.ShowDialog()
                Cmb_Customers.Focus()
                Return False
            End If
            If Cmb_Users.Text = ("") And Cmb_Users.SelectedIndex = -1 Then
                lbl_Error.Text = ResManager.GetString("PleaseSelectTheEmplyee")
                lbl_Error.ForeColor = Color.Red
                ErrorControls.SetError(Cmb_Users, (ResManager.GetString("PleaseSelectTheEmplyee")))
                Dim frm_msg As New Frm_Message((ResManager.GetString("PleaseSelectTheEmplyee")), ResManager.GetString("ErrorInAdd"), False, "", False)
                frm_msg.ShowDialog()
                Cmb_Users.Focus()
                Return False
            End If
            If Cmb_Warehouse.Text = ("") And Cmb_Warehouse.SelectedIndex = -1 Then
                lbl_Error.Text = ResManager.GetString("PleaseSelectTheWarehouse")
                lbl_Error.ForeColor = Color.Red
                ErrorControls.SetError(Cmb_Warehouse, (ResManager.GetString("PleaseSelectTheWarehouse")))
                Dim frm_msg As New Frm_Message((ResManager.GetString("PleaseSelectTheWarehouse")), ResManager.GetString("ErrorInAdd"), False, "", False)
                frm_msg.ShowDialog()
                Cmb_Warehouse.Focus()
                Return False
            End If
            ' In sales-back mode, at least one row must be checked, and every checked row needs a
            ' nonzero return quantity.
            If RB_SalesBack.Checked = True Then
                Dim exist As Boolean = False
                For i As Integer = 0 To gv_data.Rows.Count - 1
                    If CBool(gv_data.Rows(i).Cells("Col_Check").Value) = True Then
                        exist = True
                    End If
                    ' Tested row by row, so the first checked row with a zero return quantity
                    ' fails at once, before the check for any selection at all is reached.
                    If Val(gv_data.Rows(i).Cells("Col_ReurnQty").Value) = 0 And CBool(gv_data.Rows(i).Cells("Col_Check").Value) = True Then
                        lbl_Error.Text = ResManager.GetString("ReturnValueMustbeGreaterThanZero")
                        lbl_Error.ForeColor = Color.Red
                        ErrorControls.SetError(CB_CheckAll, (ResManager.GetString("ReturnValueMustbeGreaterThanZero")))
                        Dim frm_msg As New Frm_Message((ResManager.GetString("ReturnValueMustbeGreaterThanZero")), ResManager.GetString("ErrorInItem"), False, "", False)
                        frm_msg.ShowDialog()
                        Txt_Barcode.Focus()
                        Return False
                    End If
                Next

                If exist = False Then
                    lbl_Error.Text = ResManager.GetString("PleaseSelectTheItemYouWantToReturn")
                    lbl_Error.ForeColor = Color.Red
                    ErrorControls.SetError(CB_CheckAll, (ResManager.GetString("PleaseSelectTheItemYouWantToReturn")))
                    Dim frm_msg As New Frm_Message((ResManager.GetString("PleaseSelectTheItemYouWantToReturn")), ResManager.GetString("ErrorInItem"), False, "", False)
                    frm_msg.ShowDialog()
                    Txt_Barcode.Focus()
                    Return False
                End If


            End If
            Return True
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Copies Lbl_Total into lbl_ValTotal and resets lbl_ValChange to "0.00" before SaveInvoice
    ''' runs, so it starts from the current total with no change.
    ''' </summary>
    Private Sub Btn_Save_Click(sender As Object, e As EventArgs) Handles Btn_Save.Click
        lbl_ValTotal.Text = Lbl_Total.Text
        lbl_ValChange.Text = "0.00"
        SaveInvoice()
    End Sub

End Class
