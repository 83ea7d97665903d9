' Drives the tablet sales screen: it fills the lookup combos, routes clicks on the invoice grid,
' runs an on-screen numeric keypad and applies invoice discounts. A click on grid column 0 deletes
' that line, and a click on column 5, 6 or 7 opens the keypad and stores the column in ColIndex.
' Digit buttons build txt_Calc. Btn_Done_Click checks the entry against the DtPermissions limits,
' writes it into the current row, recomputes that row's total and tax, and then calls
' CalcDiscount, which sets Lbl_Discount and calls SumTotal. Function keys map to the screen's
' buttons, and most handlers end by focusing Txt_Barcode so scanner input keeps landing there.
Imports System.Drawing.Printing
Imports SELNOLOR
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports System.Data.SqlClient

Imports System.Text
Imports DA_POS


Partial Public Class Frm_TabletSales
    Inherits Frm_Design

#Region "Fill Data"

    ''' <summary>
    ''' Binds active users to Cmb_Users with ID as value and UserName as text, then preselects the
    ''' logged-in user. Failures are logged, not raised.
    ''' </summary>
    Sub FillUsers()
        Dim Da As New DA_Users
        Try
            Dim Dt As DataTable = Da.GetUsersIsActive
            If Dt.Rows.Count > 0 Then
                Cmb_Users.ValueMember = "ID"
                Cmb_Users.DisplayMember = "UserName"
                Cmb_Users.DataSource = Dt
            End If

            ' Runs even when no users were returned, so the preselection is attempted on whatever
            ' data source the combo already has.
            Cmb_Users.SelectedValue = Frm_Login.ID
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "FillUsers", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Binds all branches, showing ArName. When the table is empty the combo keeps its previous
    ''' binding.
    ''' </summary>
    Sub FillBranches()
        Dim Da As New DA_Branches
        Try
            Dim Dt As DataTable = Da.SelectAll
            If Dt.Rows.Count > 0 Then
                Cmb_Branch.ValueMember = "ID"
                Cmb_Branch.DisplayMember = "ArName"
                Cmb_Branch.DataSource = Dt
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "FillUsersGroup", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Binds all warehouses, showing StoreName. Same empty-table behaviour as the branch combo.
    ''' </summary>
    Sub FillWarehouses()
        Dim Da As New DA_Store
        Try
            Dim Dt As DataTable = Da.SelectAll
            If Dt.Rows.Count > 0 Then
                Cmb_Warehouse.ValueMember = "ID"
                Cmb_Warehouse.DisplayMember = "StoreName"
                Cmb_Warehouse.DataSource = Dt
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "FillUsersGroup", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Binds currencies, showing ArEnCurrencyName and keyed by ID.
    ''' </summary>
    Sub Fillcoins()
        Dim Da As New DA_Coins
        Try
            Dim Dt As DataTable = Da.SelectAll
            If Dt.Rows.Count > 0 Then
                Cmb_CurrancyID.ValueMember = "ID"
                Cmb_CurrancyID.DisplayMember = "ArEnCurrencyName"
                Cmb_CurrancyID.DataSource = Dt
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "Fillcoins", ex)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Opens the customer screen as a sub-screen, then reloads the customer list so a newly added
    ''' customer can be picked.
    ''' </summary>
    Private Sub Btn_AddCustName_Click(sender As Object, e As EventArgs) Handles Btn_AddCustName.Click
        Dim Frm As New Frm_Customers
        ScreenChrome.ShowSubScreen(Frm, Me)
        FillCustomers()
        Txt_Barcode.Focus()
    End Sub

    ''' <summary>
    ''' Routes a grid click by column. Column 0 deletes the line, columns 5 and 6 open the keypad
    ''' for price or quantity, column 7 opens it for the return quantity, and other columns show the
    ''' product's stock.
    ''' </summary>
    Private Sub gv_data_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles gv_data.CellClick
        If Not GridGuard.IsDataRow(sender, e) Then Exit Sub
        Try
            If e.RowIndex <> -1 Then

                Dim IndexRow As Integer = e.ColumnIndex
                Select Case IndexRow
                    Case 0
                        ' While IsNotClear is set, clicking the delete column does nothing.
                        If IsNotClear Then Exit Sub

                        If gv_data.Rows.Count > 0 Then
                            ' With AllowItemsPassword on, the password typed on Frm_KeyPad must
                            ' equal ItemsPassword, or the delete is cancelled silently. Otherwise
                            ' a Yes/No confirmation is required, and No just refocuses the barcode
                            ' box.
                            If DtPermissions.Rows(0)("AllowItemsPassword") Then
                                Dim DiscountsPesion As New Frm_KeyPad
                                DiscountsPesion.ShowDialog()
                                If DtPermissions.Rows(0)("ItemsPassword") <> DiscountsPesion.ReturnVlue Then
                                    Exit Sub
                                End If
                            ElseIf MessageBox.Show(ResManager.GetString("SureOfTheDelete"), ResManager.GetString("ConfirmDeletion"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then

                            Else
                                Txt_Barcode.Focus()
                                Exit Sub
                            End If


                            ' The stored detail line is deleted by invoice number and
                            ' Col_IndexRow, so the index is read before the grid row is removed.
                            Obj_BR_DetailsInvoice = New BR_DetailsInvoice
                            Obj_BR_DetailsInvoice.SInvoiceID = Lbl_InvoiceNo.Text
                            Obj_BR_DetailsInvoice.IndexRow = gv_data.Rows(e.RowIndex).Cells("Col_IndexRow").Value
                            Obj_DA_DetailsInvoice = New DA_DetailsInvoice
                            Obj_DA_DetailsInvoice.Delete(Obj_BR_DetailsInvoice)
                            gv_data.Rows.RemoveAt(e.RowIndex)


                            ' Renumbers Col_IndexRow to 1..n so later deletes match the stored
                            ' lines. Deleting row 2 of 4 turns the old indices 3 and 4 into 2 and
                            ' 3.
                            For I = 0 To gv_data.Rows.Count - 1
                                gv_data.Rows(I).Cells("Col_IndexRow").Value = I + 1
                            Next
                            SumTotal()
                            Txt_Barcode.Clear()
                            Txt_Barcode.Focus()
                            If gv_data.Rows.Count > 0 Then
                                gv_data.Rows(0).Selected = True
                            End If
                        End If
                        ' Once the last line is gone, IsClear resets the screen.
                        If gv_data.Rows.Count = 0 Then
                            IsClear()
                        End If
                        Exit Sub
                    Case Else
                End Select
                ' For any column other than 0, the product is looked up by the row's barcode and
                ' its current Qty is shown in green. An unknown barcode clears the label text.
                Dim BR As New BR_Products
                BR.ProductBarcode = gv_data.Rows(e.RowIndex).Cells("Col_Barcode").Value
                Dim DA As New DA_Products
                Dim Dt_DA As DataTable = DA.SelectByBarcodeNo(BR)
                If Dt_DA.Rows.Count > 0 Then
                    lbl_Error.Visible = True
                    lbl_Error.ForeColor = Color.Green
                    lbl_Error.Text = ResManager.GetString("BalanceCurrentQty") & " " & Dt_DA.Rows(0).Item("Qty")
                Else
                    lbl_Error.Text = ""
                End If
            End If
            ' Btn_Done_Click writes column 5 to Col_SellPrice and column 6 to Col_Qty. In return
            ' mode the keypad stays hidden for both. Editing price also needs the ChangeSalePrice
            ' permission; editing quantity does not.
            If (e.ColumnIndex = 5 Or e.ColumnIndex = 6) Then
                If Not RB_SalesBack.Checked Then
                    gv_data.SelectionMode = DataGridViewSelectionMode.CellSelect
                    gv_data.Rows(e.RowIndex).Cells(e.ColumnIndex).Selected = True
                    If Not CBool(DtPermissions.Rows(0)("ChangeSalePrice")) AndAlso e.ColumnIndex = 5 Then
                        Gb_Calc.Visible = False
                        gv_data.SelectionMode = DataGridViewSelectionMode.FullRowSelect
                        gv_data.Rows(e.RowIndex).Selected = True
                    Else
                        Gb_Calc.Visible = True
                        txt_Calc.Text = ""
                        txt_Calc.Focus()
                        ' ColIndex tells Btn_Done_Click which cell the keypad value goes into.
                        ColIndex = e.ColumnIndex
                    End If
                Else
                    Gb_Calc.Visible = False
                    gv_data.SelectionMode = DataGridViewSelectionMode.FullRowSelect
                    gv_data.Rows(e.RowIndex).Selected = True
                End If
            ElseIf (e.ColumnIndex = 7) Then

                ' The return quantity can be edited only on rows whose Col_Check is ticked.
                ' Otherwise an error is set on CB_CheckAll and a message is shown.
                If gv_data.Rows(e.RowIndex).Cells("Col_Check").Value = True Then
                    gv_data.SelectionMode = DataGridViewSelectionMode.CellSelect

                    gv_data.Rows(e.RowIndex).Cells(e.ColumnIndex).Selected = True
                    Gb_Calc.Visible = True
                    txt_Calc.Text = ""
                    txt_Calc.Focus()
                    ColIndex = e.ColumnIndex
                Else


                    ErrorControls.SetError(CB_CheckAll, ResManager.GetString("PleaseSelectTheItemYouWantToReturn"))
                    Dim Frm As New Frm_Message(ResManager.GetString("PleaseSelectTheItemYouWantToReturn"), ResManager.GetString("ErrorInItem"), False, "", False)
                    Frm.ShowDialog()

                End If
            Else
                ' Other columns restore full-row selection. Focus stays in the grid for column 1,
                ' the tick column handled in gv_data_CellValueChanged, so it can be toggled.
                Gb_Calc.Visible = False
                gv_data.SelectionMode = DataGridViewSelectionMode.FullRowSelect
                gv_data.Rows(e.RowIndex).Selected = True
                If e.ColumnIndex <> 1 Then Txt_Barcode.Focus()

            End If
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "gv_Data_CellClick", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Each digit button appends its digit only while the text is shorter than oklength, which caps
    ''' the entry length. Buttons Two through Zero follow the same rule.
    ''' </summary>
    Private Sub Btn_One_Click(sender As Object, e As EventArgs) Handles Btn_One.Click
        If txt_Calc.Text.Length < oklength Then
            txt_Calc.Text &= "1"
        End If
    End Sub

    Private Sub Btn_Two_Click(sender As Object, e As EventArgs) Handles Btn_Two.Click
        If txt_Calc.Text.Length < oklength Then
            txt_Calc.Text &= "2"
        End If
    End Sub

    Private Sub Btn_Three_Click(sender As Object, e As EventArgs) Handles Btn_Three.Click
        If txt_Calc.Text.Length < oklength Then
            txt_Calc.Text &= "3"
        End If
    End Sub

    Private Sub Btn_Four_Click(sender As Object, e As EventArgs) Handles Btn_Four.Click
        If txt_Calc.Text.Length < oklength Then
            txt_Calc.Text &= "4"
        End If
    End Sub

    Private Sub Btn_Five_Click(sender As Object, e As EventArgs) Handles Btn_Five.Click
        If txt_Calc.Text.Length < oklength Then
            txt_Calc.Text &= "5"
        End If
    End Sub

    Private Sub Btn_Six_Click(sender As Object, e As EventArgs) Handles Btn_Six.Click
        If txt_Calc.Text.Length < oklength Then
            txt_Calc.Text &= "6"
        End If
    End Sub

    Private Sub Btn_Seven_Click(sender As Object, e As EventArgs) Handles Btn_Seven.Click
        If txt_Calc.Text.Length < oklength Then
            txt_Calc.Text &= "7"
        End If
    End Sub

    Private Sub Btn_eight_Click(sender As Object, e As EventArgs) Handles Btn_eight.Click
        If txt_Calc.Text.Length < oklength Then
            txt_Calc.Text &= "8"
        End If
    End Sub

    Private Sub Btn_nine_Click(sender As Object, e As EventArgs) Handles Btn_nine.Click
        If txt_Calc.Text.Length < oklength Then
            txt_Calc.Text &= "9"
        End If
    End Sub

    Private Sub Btn_Zero_Click(sender As Object, e As EventArgs) Handles Btn_Zero.Click
        If txt_Calc.Text.Length < oklength Then
            txt_Calc.Text &= "0"
        End If
    End Sub

    ''' <summary>
    ''' Removes the last character. Empty text is left as is, so Substring is never asked for a
    ''' negative length.
    ''' </summary>
    Private Sub Btn_BackSpace_Click(sender As Object, e As EventArgs) Handles Btn_BackSpace.Click
        If txt_Calc.Text.Length = 0 Then Exit Sub
        txt_Calc.Text = txt_Calc.Text.Substring(0, txt_Calc.Text.Length - 1)
    End Sub
    ''' <summary>
    ''' Adds a decimal point once. Empty text becomes "0.", "12" becomes "12." and "12.5" is
    ''' unchanged. Right after "0." is set, the Contains check sees the dot and adds nothing more.
    ''' </summary>
    Private Sub Btn_Dot_Click(sender As Object, e As EventArgs) Handles Btn_Dot.Click
        If txt_Calc.Text.Length < oklength Then
            If txt_Calc.Text = "" Then
                txt_Calc.Text = "0."
            End If

            If Not txt_Calc.Text.Contains(".") Then
                txt_Calc.Text &= "."
            End If
        End If
    End Sub

    ''' <summary>
    ''' Applies the keypad entry. It validates first, then updates the current row, then applies any
    ''' discount. Every rejection shows a message, refocuses txt_Calc and exits before anything is
    ''' written.
    ''' </summary>
    Private Sub Btn_Done_Click(sender As Object, e As EventArgs) Handles Btn_Done.Click
        If gv_data.Rows.Count > 0 Then
            If Cb_Discount.Checked = False Then
                ' Outside discount mode, an empty or zero entry is rejected, since Val of "" is 0.
                If Val(txt_Calc.Text) = 0 Then
                    ErrorControls.SetError(Btn_Delete, ResManager.GetString("PleaseEnterValueGraterThanZero"))
                    Dim Frm As New Frm_Message(ResManager.GetString("PleaseEnterValueGraterThanZero"), ResManager.GetString("ErrorInValue"), False, "", False)
                    Frm.ShowDialog()
                    txt_Calc.Focus()
                    Exit Sub
                End If
            Else
                If DtPermissions.Rows.Count > 0 Then
                    ' A positive DiscountLimit, a percentage, takes precedence, and
                    ' DiscountLimitVal is checked only when DiscountLimit is not positive.
                    If DtPermissions.Rows(0)("DiscountLimit") > 0 Then
                        If Cb_DisPer.Checked = True Then
                            ' Percentage mode compares the entry directly with the limit: a limit
                            ' of 10 rejects 12.
                            If Val(txt_Calc.Text) > DtPermissions.Rows(0)("DiscountLimit") Then
                                ErrorControls.SetError(Btn_Delete, ResManager.GetString("PleaseEnterLimitDisPer") & " " & DtPermissions.Rows(0)("DiscountLimit") & " %")
                                Dim Frm As New Frm_Message(ResManager.GetString("PleaseEnterLimitDisPer") & " " & DtPermissions.Rows(0)("DiscountLimit") & " %", ResManager.GetString("ErrorInValue"), False, "", False)
                                Frm.ShowDialog()
                                txt_Calc.Focus()
                                Exit Sub
                            End If
                        Else
                            ' Value mode turns the percentage limit into an amount of Lbl_Total. A
                            ' total of 250 with a limit of 10 allows at most 25, so 30 is
                            ' rejected.
                            If Val(txt_Calc.Text) > Lbl_Total.Text * (DtPermissions.Rows(0)("DiscountLimit") / 100) Then
                                ErrorControls.SetError(Btn_Delete, ResManager.GetString("PleaseEnterLimitDisPer") & " " & Lbl_Total.Text * (DtPermissions.Rows(0)("DiscountLimit") / 100))
                                Dim Frm As New Frm_Message(ResManager.GetString("PleaseEnterLimitDisPer") & " " & Lbl_Total.Text * (DtPermissions.Rows(0)("DiscountLimit") / 100), ResManager.GetString("ErrorInValue"), False, "", False)
                                Frm.ShowDialog()
                                txt_Calc.Focus()
                                Exit Sub
                            End If
                        End If

                    ElseIf DtPermissions.Rows(0)("DiscountLimitVal") > 0 Then

                        If Cb_DisPer.Checked = True Then
                            ' Percentage mode turns the amount cap into a percentage of Lbl_Total.
                            ' A cap of 50 on a total of 400 allows at most 12.5 percent.
                            If Val(txt_Calc.Text) > DtPermissions.Rows(0)("DiscountLimitVal") / Lbl_Total.Text * 100 Then
                                ErrorControls.SetError(Btn_Delete, ResManager.GetString("PleaseEnterLimitDisPer") & " " & DtPermissions.Rows(0)("DiscountLimitVal") / Lbl_Total.Text * 100 & " %")
                                Dim Frm As New Frm_Message(ResManager.GetString("PleaseEnterLimitDisPer") & " " & DtPermissions.Rows(0)("DiscountLimitVal") / Lbl_Total.Text * 100 & " %", ResManager.GetString("ErrorInValue"), False, "", False)
                                Frm.ShowDialog()
                                txt_Calc.Focus()
                                Exit Sub
                            End If
                        Else
                            ' Value mode compares the entry directly with the amount cap.
                            If Val(txt_Calc.Text) > DtPermissions.Rows(0)("DiscountLimitVal") Then
                                ErrorControls.SetError(Btn_Delete, ResManager.GetString("PleaseEnterLimitDisValue") & " " & DtPermissions.Rows(0)("DiscountLimitVal"))
                                Dim Frm As New Frm_Message(ResManager.GetString("PleaseEnterLimitDisValue") & " " & DtPermissions.Rows(0)("DiscountLimitVal"), ResManager.GetString("ErrorInValue"), False, "", False)
                                Frm.ShowDialog()
                                txt_Calc.Focus()
                                Exit Sub
                            End If
                        End If
                    End If
                End If
            End If
            ' A zero entry leaves the row untouched. In discount mode all three column branches
            ' are skipped, but the current row's total and tax are still recomputed from its
            ' existing cells.
            If Val(txt_Calc.Text) <> 0 Then
                If ColIndex = 6 And Cb_Discount.Checked = False Then
                    ' The entry is rounded to VarCurrencyDecimalDigit places before it is stored.
                    gv_data.CurrentRow.Cells("Col_Qty").Value = Math.Round(CDec(txt_Calc.Text), VarCurrencyDecimalDigit)
                ElseIf ColIndex = 5 And Cb_Discount.Checked = False Then
                    gv_data.CurrentRow.Cells("Col_SellPrice").Value = Math.Round(CDec(txt_Calc.Text), VarCurrencyDecimalDigit)
                ElseIf ColIndex = 7 And Cb_Discount.Checked = False Then
                    ' The return quantity may not exceed the sold quantity: with Col_Qty 3, an
                    ' entry of 4 is rejected.
                    If Val(txt_Calc.Text) > gv_data.CurrentRow.Cells("Col_Qty").Value Then
                        ErrorControls.SetError(Btn_Delete, ResManager.GetString("ReturnQtyMustbeLessThanOrEqualQty"))
                        Dim Frm As New Frm_Message(ResManager.GetString("ReturnQtyMustbeLessThanOrEqualQty"), ResManager.GetString("ErrorInValue"), False, "", False)
                        Frm.ShowDialog()
                        txt_Calc.Focus()
                        Exit Sub
                    Else
                        gv_data.CurrentRow.Cells("Col_ReurnQty").Value = Val(txt_Calc.Text)
                    End If
                End If

                ' A return line totals return quantity × price, and a sale line totals quantity ×
                ' price. The tax is total × Col_Tax, so a Col_Tax of 0.15 on a total of 100 gives
                ' 15.
                If RB_SalesBack.Checked Then
                    gv_data.CurrentRow.Cells("Col_Total").Value = Val(gv_data.CurrentRow.Cells("Col_ReurnQty").Value) * Val(gv_data.CurrentRow.Cells("Col_SellPrice").Value)
                Else

                    gv_data.CurrentRow.Cells("Col_Total").Value = Val(gv_data.CurrentRow.Cells("Col_Qty").Value) * Val(gv_data.CurrentRow.Cells("Col_SellPrice").Value)
                End If
                gv_data.CurrentRow.Cells("Col_TaxValue").Value = Val(gv_data.CurrentRow.Cells("Col_Total").Value) * Val(gv_data.CurrentRow.Cells("Col_Tax").Value)
            End If

            ' CalcDiscount returns False only when a discount was rejected, which keeps the keypad
            ' open for a corrected value. On success the keypad closes and discount mode is
            ' switched off.
            If CalcDiscount() Then
                txt_Calc.Text = ""
                Gb_Calc.Visible = False
                Cb_DisValue.Visible = False
                Cb_DisPer.Visible = False
                Cb_Discount.Checked = False
            End If

        End If
        Txt_Barcode.Focus()
    End Sub


    ''' <summary>
    ''' Applies the invoice discount only when Cb_Discount is checked, and returns True without
    ''' changes otherwise. A discount larger than Lbl_Total is rejected with False. On success
    ''' Lbl_Discount is set and SumTotal refreshes the totals.
    ''' </summary>
    Function CalcDiscount() As Boolean
        If Cb_Discount.Checked Then
            If Cb_DisValue.Checked Then
                If Val(txt_Calc.Text) > Val(Lbl_Total.Text) Then
                    ErrorControls.SetError(Btn_Delete, ResManager.GetString("DiscountTotalMustBeLessThanTotal"))
                    Dim Frm As New Frm_Message(ResManager.GetString("DiscountTotalMustBeLessThanTotal"), ResManager.GetString("ErrorInValue"), False, "", False)
                    Frm.ShowDialog()
                    txt_Calc.Focus()
                    Return False
                Else
                    ' Value mode: an empty entry counts as 0, and the amount is rounded to the
                    ' currency digits.
                    Lbl_Discount.Text = Math.Round(CDec(IIf(txt_Calc.Text = "", 0, txt_Calc.Text)), VarCurrencyDecimalDigit)
                End If

            Else
                ' Percentage mode sums Col_Total over all rows and takes the entered percent of
                ' it. Row totals of 120 and 80 at 5 percent give a discount of 10. This result is
                ' not rounded.
                Dim Sum As Double = 0
                For i As Integer = 0 To gv_data.Rows.Count - 1
                    Sum += gv_data.Rows(i).Cells("Col_Total").Value
                Next
                If Val((Val(Sum) * Val(txt_Calc.Text)) / 100) > Val(Lbl_Total.Text) Then
                    ErrorControls.SetError(Btn_Delete, ResManager.GetString("DiscountTotalMustBeLessThanTotal"))
                    Dim Frm As New Frm_Message(ResManager.GetString("DiscountTotalMustBeLessThanTotal"), ResManager.GetString("ErrorInValue"), False, "", False)
                    Frm.ShowDialog()
                    txt_Calc.Focus()
                    Return False
                Else
                    Lbl_Discount.Text = ((Val(Sum) * Val(txt_Calc.Text)) / 100)
                End If
            End If


            SumTotal()
        End If
        Return True
    End Function

    ''' <summary>
    ''' Unticking column 1 zeroes that row's return quantity. Any cell change, including this reset,
    ''' triggers SumTotal.
    ''' </summary>
    Private Sub gv_data_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles gv_data.CellValueChanged

        If e.ColumnIndex = 1 Then
            If gv_data.Rows(e.RowIndex).Cells(1).Value = False Then
                gv_data.Rows(e.RowIndex).Cells("Col_ReurnQty").Value = 0
            End If
        End If

        SumTotal()
    End Sub

    ''' <summary>
    ''' Enter with an empty barcode saves the invoice when SalesEnterActive is on and the grid has
    ''' rows. In every other case FillData gets the trimmed text, which may be empty.
    ''' </summary>
    Private Sub Txt_Barcode_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_Barcode.KeyDown
        If e.KeyData = Keys.Enter Then
            If Txt_Barcode.Text.Trim = "" Then
                If SalesEnterActive = True Then

                    If gv_data.Rows.Count > 0 Then
                        Btn_Save_Click(sender, e)
                        Exit Sub
                    End If
                End If

            End If
            FillData(Txt_Barcode.Text.Trim, False)
        End If
    End Sub

    Private Sub txt_Calc_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txt_Calc.KeyPress
        numeric_(txt_Calc, e, ValidType.Dob)
    End Sub

    ''' <summary>
    ''' Discount mode shows or hides the percent/value choices and the keypad, but only when the
    ''' invoice has lines. Focus returns to the barcode box either way.
    ''' </summary>
    Private Sub Cb_Discount_CheckedChanged(sender As Object, e As EventArgs) Handles Cb_Discount.CheckedChanged
        If gv_data.Rows.Count > 0 Then
            If Cb_Discount.Checked Then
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
    ''' Ctrl+A turns on multi-select, and any other key except Delete turns it off again, so it
    ''' lasts only until the next key press. Delete hides the keypad.
    ''' </summary>
    Private Sub gv_data_KeyDown(sender As Object, e As KeyEventArgs) Handles gv_data.KeyDown
        If (e.KeyData = (Keys.A Or Keys.Control)) Then
            gv_data.MultiSelect = True
        ElseIf e.KeyData = Keys.Delete Then
            Gb_Calc.Visible = False
        Else
            gv_data.MultiSelect = False
        End If
    End Sub

    ''' <summary>
    ''' Keeps the percent and value boxes mutually exclusive. Changing this box sets the other to
    ''' the opposite, whose handler then reassigns this box the value it already has, so the cycle
    ''' stops after one round.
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
    ''' Mirror of the percent handler; the same one-round cycle applies.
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
    ''' F1 adds products, F2 searches invoices, F3 holds the invoice, F4 opens the drawer and F12
    ''' saves. F11 edits the description of the selected line.
    ''' </summary>
    Private Sub Frm_TabletSales_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyData = Keys.F1 Then
            Btn_addProducts_Click(sender, e)
            Exit Sub
        ElseIf e.KeyData = Keys.F2 Then
            Btn_SearchInvoice_Click(sender, e)
            Exit Sub
        ElseIf e.KeyData = Keys.F3 Then
            Btn_HoldInvoice_Click(sender, e)
            Exit Sub
        ElseIf e.KeyData = Keys.F4 Then
            Btn_Opendrawer_Click(sender, e)
            Exit Sub
        ElseIf e.KeyData = Keys.F12 Then
            Btn_Save_Click(sender, e)
            Exit Sub
        ElseIf e.KeyData = Keys.F11 Then
            If gv_data.Rows.Count > 0 Then
                Dim Frm As New Frm_ItemDescriptions
                Dim RowIndexVal As Integer
                ' Keeps the row of the last selected cell. With no selection RowIndexVal stays 0,
                ' so the first line is edited.
                For i As Integer = 0 To gv_data.SelectedCells.Count - 1
                    RowIndexVal = gv_data.SelectedCells.Item(i).RowIndex
                Next
                Frm.Desc = gv_data.Rows(RowIndexVal).Cells("Col_ItemName").Value
                Frm.ShowDialog()
                ' The edited description is written back only when the dialog closes with OK.
                If Frm.DialogResult = Windows.Forms.DialogResult.OK Then
                    gv_data.Rows(RowIndexVal).Cells("Col_ItemName").Value = Frm.Desc
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows columns 5, 6 and 8 with VarCurrencyDecimalDigit fixed decimals: with 2 digits, 3.5
    ''' displays as "3.50". A value that cannot convert keeps its raw value, because the error is
    ''' swallowed, yet FormattingApplied is still set.
    ''' </summary>
    Private Sub gv_data_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles gv_data.CellFormatting
        If (e.ColumnIndex = 5 Or e.ColumnIndex = 6 Or e.ColumnIndex = 8) Then
            Try
                e.Value = CDec(e.Value).ToString("f" & VarCurrencyDecimalDigit)
            Catch ex As Exception
            End Try
            e.FormattingApplied = True
        End If
    End Sub

End Class
