' Handles the sales screen's keypad entry, discount limits and the checks run before an invoice is
' saved. Btn_Done_Click reads the value in txt_Calc. It either checks that value against the
' user's discount permission or writes it into the grid cell picked by ColIndex, recomputes that
' line's total and tax, and then calls CalcDiscount, which recalculates totals through SumTotal
' and applies a value or percentage discount to Lbl_Discount. Form shortcuts route to the save,
' search, hold, drawer and line-note actions, and Ctrl+Shift+F9 flips a tax-posting flag that is
' stored in settings and shown by a coloured dot label. IsValid gates saving, and BalanceInStore
' gives per-store stock while caching which stores are master stores.
Imports System.Drawing.Drawing2D
Imports SELNOLOR
Imports CrystalDecisions.Shared
Imports System.Management
Imports ChilkatDotNet48
Imports System.Text
Imports RestSharp
Imports PointOfSale_System.clsApiConfig
Imports System.Security.Cryptography
Imports QRCoder
Imports System.Net.Http
Imports System.Net.Http.Headers

Partial Public Class Frm_SalesPOS
    Inherits Frm_Design

    ' Small indicator showing whether tax posting is enabled. Toggle: Ctrl+Shift+F9.

    ' Cache of each store's IsMasterCasher flag, keyed by store ID.

    Private Sub Btn_Done_Click(sender As Object, e As EventArgs) Handles Btn_Done.Click
        ' With an empty grid nothing is edited; focus still returns to the barcode box at the end.
        If gv_data.Rows.Count > 0 Then
            ' Without the discount box ticked, the entry is a quantity, price or return quantity
            ' and zero is rejected. With it ticked, the entry is a discount and is checked against
            ' the user's permission limits.
            If Not Cb_Discount.Checked Then
                'if qty is zero ,can't Change qyt value or price
                If Val(txt_Calc.Text) = 0 Then
                    ErrorControls.SetError(Btn_Delete, ResManager.GetString("PleaseEnterValueGraterThanZero"))
                    Dim Frm As New Frm_Message(ResManager.GetString("PleaseEnterValueGraterThanZero"), ResManager.GetString("ErrorInValue"), False, "", False)
                    Frm.ShowDialog()
                    txt_Calc.Focus()
                    Exit Sub
                End If
                'if Discount is Checked ,Test if entered value greater than user permission

            Else
                ' Only the first permission row is read. DiscountLimit, a percent, takes priority,
                ' and DiscountLimitVal, an amount, is used only when DiscountLimit is not above
                ' zero. When both are zero, no limit is checked.
                If DtPermissions.Rows.Count > 0 Then
                    If DtPermissions.Rows(0)("DiscountLimit") > 0 Then
                        If Cb_DisPer.Checked = True Then
                            If Val(txt_Calc.Text) > DtPermissions.Rows(0)("DiscountLimit") Then
                                ErrorControls.SetError(Btn_Delete, ResManager.GetString("PleaseEnterLimitDisPer") & " " & DtPermissions.Rows(0)("DiscountLimit") & " %")
                                Dim Frm As New Frm_Message(ResManager.GetString("PleaseEnterLimitDisPer") & " " & DtPermissions.Rows(0)("DiscountLimit") & " %", ResManager.GetString("ErrorInValue"), False, "", False)
                                Frm.ShowDialog()
                                txt_Calc.Focus()
                                Exit Sub
                            End If

                        Else
                            ' A value discount is compared with the percent limit converted to an
                            ' amount: a total of 200 with a 10 limit caps the discount at 20.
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
                            ' A percent discount is compared with the amount limit converted to a
                            ' percent of the total: a limit of 30 on a total of 150 allows up to
                            ' 20%.
                            If Val(txt_Calc.Text) > DtPermissions.Rows(0)("DiscountLimitVal") / Lbl_Total.Text * 100 Then
                                ErrorControls.SetError(Btn_Delete, ResManager.GetString("PleaseEnterLimitDisPer") & " " & DtPermissions.Rows(0)("DiscountLimitVal") / Lbl_Total.Text * 100 & " %")
                                Dim Frm As New Frm_Message(ResManager.GetString("PleaseEnterLimitDisPer") & " " & DtPermissions.Rows(0)("DiscountLimitVal") / Lbl_Total.Text * 100 & " %", ResManager.GetString("ErrorInValue"), False, "", False)
                                Frm.ShowDialog()
                                txt_Calc.Focus()
                                Exit Sub
                            End If

                        Else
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
            ' A zero entry skips the cell update, so a discount entry of zero only goes through
            ' CalcDiscount below.
            If Val(txt_Calc.Text) <> 0 Then
                'if qty is zero ,can't Change qyt value or price

                If ColIndex = 6 And Cb_Discount.Checked = False Then
                    gv_data.CurrentRow.Cells("Col_Qty").Value = Math.Round(CType(txt_Calc.Text, Decimal), VarCurrencyDecimalDigit)

                ElseIf ColIndex = 5 And Cb_Discount.Checked = False Then
                    gv_data.CurrentRow.Cells("Col_SellPrice").Value = Math.Round(CType(txt_Calc.Text, Decimal), VarCurrencyDecimalDigit)

                ElseIf ColIndex = 7 And Cb_Discount.Checked = False Then
                    ' A return quantity may not exceed the quantity sold on the same line.
                    If Val(txt_Calc.Text) > gv_data.CurrentRow.Cells("Col_Qty").Value Then
                        ErrorControls.SetError(Btn_Delete, ResManager.GetString("ReturnQtyMustbeLessThanOrEqualQty"))
                        Dim Frm As New Frm_Message(ResManager.GetString("ReturnQtyMustbeLessThanOrEqualQty"), ResManager.GetString("ErrorInValue"), False, "", False)
                        Frm.ShowDialog()
                        txt_Calc.Focus()
                        Exit Sub
                    End If
                    gv_data.CurrentRow.Cells("Col_ReurnQty").Value = Val(txt_Calc.Text)
                End If
                'in sales back return qty multiply in sell price
                If RB_SalesBack.Checked = True Then
                    ' In a sales return the line total uses the returned quantity, otherwise the
                    ' sold quantity; returning 2 at a price of 15 gives 30.
                    gv_data.CurrentRow.Cells("Col_Total").Value = Val(gv_data.CurrentRow.Cells("Col_ReurnQty").Value) * Val(gv_data.CurrentRow.Cells("Col_SellPrice").Value)
                Else
                    gv_data.CurrentRow.Cells("Col_Total").Value = Val(gv_data.CurrentRow.Cells("Col_Qty").Value) * Val(gv_data.CurrentRow.Cells("Col_SellPrice").Value)
                End If

                ' Tax value is the line total multiplied by the Col_Tax cell, so with 0.15 in
                ' Col_Tax a total of 30 gives 4.5.
                gv_data.CurrentRow.Cells("Col_TaxValue").Value = Val(gv_data.CurrentRow.Cells("Col_Total").Value) * Val(gv_data.CurrentRow.Cells("Col_Tax").Value)

            End If
            ' The keypad panel and discount options close only when CalcDiscount accepts the
            ' value. On rejection they stay open so the cashier can correct the entry.
            If CalcDiscount() = True Then
                txt_Calc.Text = ""
                Gb_Calc.Visible = False
                Cb_DisValue.Visible = False
                Cb_DisPer.Visible = False
                Cb_Discount.Checked = False
            End If

            ' Restores full-row selection and reselects the edited row after keypad work.
            gv_data.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            gv_data.Rows(gv_data.CurrentRow.Index).Selected = True

        End If
        Txt_Barcode.Focus()
    End Sub

    ''' <summary>
    ''' Clears the discount (except in returns) and recalculates totals with SumTotal. When the
    ''' discount box is ticked, it sets Lbl_Discount from txt_Calc and calls SumTotal again so the
    ''' totals include it. Returns False only when the requested discount exceeds Lbl_Total; the
    ''' caller keeps the keypad open in that case.
    ''' </summary>
    Function CalcDiscount() As Boolean
        'to delete discount enter and calc total 
        If RB_SalesBack.Checked = False Then
            ' In a sales return the existing discount is kept rather than reset.
            Lbl_Discount.Text = 0
        End If
        SumTotal()
        If Cb_Discount.Checked Then


            If Cb_DisValue.Checked = True Then
                If Val(txt_Calc.Text) > Val(Lbl_Total.Text) Then
                    ErrorControls.SetError(Btn_Delete, ResManager.GetString("DiscountTotalMustBeLessThanTotal"))
                    Dim Frm As New Frm_Message(ResManager.GetString("DiscountTotalMustBeLessThanTotal"), ResManager.GetString("ErrorInValue"), False, "", False)
                    Frm.ShowDialog()
                    txt_Calc.Focus()
                    Return False
                End If


                ' An empty entry gives a zero discount; the amount is rounded to
                ' VarCurrencyDecimalDigit places.
                Lbl_Discount.Text = Math.Round(CType(IIf(txt_Calc.Text = "", 0, txt_Calc.Text), Decimal), VarCurrencyDecimalDigit)
                'Discount %
            Else
                ' A percentage is applied to the sum of the Col_Total cells rather than to
                ' Lbl_Total: lines totalling 400 at 5% give a discount of 20.
                Dim TotalCellsValue As Double = 0.0
                For cnt As Integer = 0 To gv_data.Rows.Count - 1
                    TotalCellsValue = TotalCellsValue + gv_data.Rows(cnt).Cells("Col_Total").Value
                Next
                If Val(Val(TotalCellsValue) * Val(txt_Calc.Text) / 100) > Val(Lbl_Total.Text) Then
                    ErrorControls.SetError(Btn_Delete, ResManager.GetString("DiscountTotalMustBeLessThanTotal"))
                    Dim Frm As New Frm_Message(ResManager.GetString("DiscountTotalMustBeLessThanTotal"), ResManager.GetString("ErrorInValue"), False, "", False)
                    Frm.ShowDialog()
                    txt_Calc.Focus()
                    Return False
                End If
                ' Unlike the value discount, this amount is stored without rounding.
                Lbl_Discount.Text = Val(TotalCellsValue) * Val(txt_Calc.Text) / 100

            End If
            ' Totals are recomputed again now that Lbl_Discount holds the new discount.
            SumTotal()

        End If
        Return True
    End Function

    ''' <summary>
    ''' Any cell change, including those written by Btn_Done_Click, triggers a full total
    ''' recalculation.
    ''' </summary>
    Private Sub gv_data_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles gv_data.CellValueChanged
        SumTotal()
    End Sub

    Private Sub Txt_Barcode_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_Barcode.KeyDown
        ' Enter on an empty barcode box saves the invoice when SalesEnterActive is set and the
        ' grid has lines. Otherwise the trimmed text, even if empty, is passed to FillData.
        If e.KeyData = Keys.Enter Then
            If Txt_Barcode.Text.Trim = "" Then
                If SalesEnterActive Then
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

    Private Sub txt_Calc_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txt_Calc.KeyPress
        ' Keypad input is filtered by numeric_ using the ValidType.Dob mode.
        numeric_(txt_Calc, e, ValidType.Dob)

    End Sub

    ''' <summary>
    ''' Discount options appear only when the grid has lines; with an empty grid the box can be
    ''' ticked but nothing is shown.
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

    Private Sub gv_data_KeyDown(sender As Object, e As KeyEventArgs) Handles gv_data.KeyDown
        ' Ctrl+A turns multi-select on, Delete hides the keypad panel, and any other key turns
        ' multi-select off.
        If e.KeyData = Keys.Control + Keys.A Then
            gv_data.MultiSelect = True
        ElseIf e.KeyData = Keys.Delete Then
            Gb_Calc.Visible = False
        Else
            gv_data.MultiSelect = False
        End If
    End Sub

    ''' <summary>
    ''' The percent and value boxes act as a pair, so setting one sets the other to the opposite
    ''' state. The handlers call each other once, and the chain stops because the second assignment
    ''' matches the value already held.
    ''' </summary>
    Private Sub Cb_DisPer_CheckedChanged(sender As Object, e As EventArgs) Handles Cb_DisPer.CheckedChanged
        If Cb_DisPer.Checked Then
            Cb_DisValue.Checked = False
        Else
            Cb_DisValue.Checked = True
        End If
        Txt_Barcode.Focus()
    End Sub

    ''' <summary>
    ''' Mirror of Cb_DisPer_CheckedChanged, keeping exactly one discount mode ticked.
    ''' </summary>
    Private Sub Cb_DisValue_CheckedChanged(sender As Object, e As EventArgs) Handles Cb_DisValue.CheckedChanged
        If Cb_DisValue.Checked Then
            Cb_DisPer.Checked = False
        Else
            Cb_DisPer.Checked = True
        End If
        Txt_Barcode.Focus()
    End Sub

    ''' <summary>
    ''' Function keys call the same handlers as the matching buttons, so the shortcut and the click
    ''' behave the same way.
    ''' </summary>
    Private Sub Frm_SalesPOS_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyData = Keys.F1 Then
            Btn_addProducts_Click(sender, e, "")
        ElseIf e.KeyData = Keys.F2 Then
            Btn_SearchInvoice_Click(sender, e)
        ElseIf e.KeyData = Keys.F3 Then
            Btn_HoldInvoice_Click(sender, e)
        ElseIf e.KeyData = Keys.F4 Then
            Btn_Opendrawer_Click(sender, e)
        ElseIf e.KeyData = Keys.F12 Then
            Btn_Save_Click(sender, e)
        ElseIf e.KeyData = Keys.F11 Then
            Dim CurrentRow As Integer
            If gv_data.Rows.Count > 0 Then
                ' F11 opens the note of the row holding the last selected cell. With no selected
                ' cells, CurrentRow stays 0 and the first row is used.
                For cnt2 As Integer = 0 To gv_data.SelectedCells.Count - 1
                    CurrentRow = gv_data.SelectedCells(cnt2).RowIndex
                Next
                EditLineNote(CurrentRow)
            End If
        ElseIf e.Control AndAlso e.Shift AndAlso e.KeyCode = Keys.F9 Then
            ToggleTaxPosting()
        End If
    End Sub

    ''' <summary>
    ''' Flips the in-memory flag, stores it as "1" or "0" through DA_ProgramSettings.Upsert, and
    ''' then shows the new state in lbl_Error, the indicator and a message dialog. Exceptions are
    ''' logged, not shown to the cashier.
    ''' </summary>
    Private Sub ToggleTaxPosting()
        Try
            PublicVariables.TaxPostingEnabled = Not PublicVariables.TaxPostingEnabled
            Dim DA_Settings As New DA_POS.DA_ProgramSettings
            DA_Settings.Upsert(1, 22, "Tax Posting Enabled", If(PublicVariables.TaxPostingEnabled, "1", "0"), DBNull.Value)
            Dim Message As String = If(PublicVariables.TaxPostingEnabled, _
                UiText.T("تم تفعيل الترحيل الضريبي التلقائي"), _
                UiText.T("تم إيقاف الترحيل الضريبي التلقائي"))
            lbl_Error.Text = Message
            ' Reflect the new state in the indicator.
            UpdatePostingIndicator()
            Dim Frm As New Frm_Message(Message, UiText.T("الترحيل الضريبي"), False, "", False)
            Frm.ShowDialog()
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "ToggleTaxPosting", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Creates the indicator label the first time it is called and adds it to the form; later calls
    ''' reuse it and only bring it forward and refresh it.
    ''' </summary>
    Private Sub SetupPostingIndicator()
        Try
            If _lblPostingState Is Nothing Then
                _lblPostingState = New Label() With {
                    .AutoSize = True,
                    .BackColor = Color.Transparent,
                    .Font = New Font("Segoe UI", 8.5F, FontStyle.Bold),
                    .Location = New Point(10, 52),
                    .Cursor = Cursors.Hand
                }
                Me.Controls.Add(_lblPostingState)
            End If
            _lblPostingState.BringToFront()
            UpdatePostingIndicator()
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "SetupPostingIndicator", ex)
        End Try
    End Sub

    Private Sub UpdatePostingIndicator()
        ' Does nothing until SetupPostingIndicator has created the label.
        If _lblPostingState Is Nothing Then Return
        ' Both states show the same dot, so only the colour tells them apart: green when posting
        ' is enabled and red when it is disabled.
        If PublicVariables.TaxPostingEnabled Then
            _lblPostingState.Text = "●"
            _lblPostingState.ForeColor = Color.FromArgb(16, 140, 90)
        Else
            _lblPostingState.Text = "●"
            _lblPostingState.ForeColor = Color.FromArgb(200, 60, 60)
        End If
        _lblPostingState.BringToFront()
    End Sub
    Private Sub gv_data_CellFormatting(sender As Object, e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles gv_data.CellFormatting
        ' Columns 5, 6 and 8 are shown with VarCurrencyDecimalDigit decimals, so 12.5 with 2
        ' digits displays as 12.50. Values that cannot convert to Decimal are left as they are,
        ' but are still flagged as formatted.
        If e.ColumnIndex = 5 Or e.ColumnIndex = 6 Or e.ColumnIndex = 8 Then
            Try
                e.Value = CType(e.Value, Decimal).ToString("f" & VarCurrencyDecimalDigit)
            Catch
            End Try

            e.FormattingApplied = True
        End If

    End Sub
    ''' <summary>
    ''' Stops at the first failure and checks in this order. The grid must have lines, and the
    ''' point, customer, user and warehouse combos must be filled. In returns, at least one row must
    ''' be checked with a positive return quantity. Finally, the server must confirm that the
    ''' branch, point, store and user are still active. Any exception is shown and counts as
    ''' invalid.
    ''' </summary>
    Public Function IsValid() As Boolean
        Try
            If gv_data.Rows.Count <= 0 Then
                ShowValidationError(Txt_Barcode, "PleaseEnterProductsForInvoice")
                Return False
            End If

            ' A combo fails only when its text is empty and nothing is selected, so typed text
            ' alone passes.
            If String.IsNullOrEmpty(Cmb_PointNo.Text) AndAlso Cmb_PointNo.SelectedIndex = -1 Then
                ShowValidationError(Cmb_PointNo, "PleaseSelectSellPoint")
                Return False
            End If

            If String.IsNullOrEmpty(Cmb_Customers.Text) AndAlso Cmb_Customers.SelectedIndex = -1 Then
                ShowValidationError(Cmb_Customers, "PleaseSelectCustomerName")
                Return False
            End If

            If String.IsNullOrEmpty(Cmb_Users.Text) AndAlso Cmb_Users.SelectedIndex = -1 Then
                ShowValidationError(Cmb_Users, "PleaseSelectTheEmplyee")
                Return False
            End If

            If String.IsNullOrEmpty(Cmb_Warehouse.Text) AndAlso Cmb_Warehouse.SelectedIndex = -1 Then
                ShowValidationError(Cmb_Warehouse, "PleaseSelectTheWarehouse")
                Return False
            End If

            If Me.RB_SalesBack.Checked = True Then
                Dim anyRowChecked As Boolean = False

                For cnt As Integer = 0 To Me.gv_data.Rows.Count - 1
                    Dim row As DataGridViewRow = Me.gv_data.Rows(cnt)
                    ' A Col_Check value that CBool cannot convert throws, and the Catch then
                    ' reports the error and returns False.
                    Dim isRowChecked As Boolean = CBool(row.Cells("Col_Check").Value)
                    If isRowChecked = True Then
                        anyRowChecked = True
                        If Val(row.Cells("Col_ReurnQty").Value) <= 0 Then
                            ShowValidationError(Me.CB_CheckAll, "ReturnValueMustbeGreaterThanZero", "ErrorInItem")
                            Me.Txt_Barcode.Focus()
                            Return False
                        End If
                    End If
                Next

                If Not anyRowChecked Then
                    ShowValidationError(Me.CB_CheckAll, "PleaseSelectTheItemYouWantToReturn", "ErrorInItem")
                    Me.Txt_Barcode.Focus()
                    Return False
                End If
            End If

            ' The selected branch, point, store and user must still be active.
            Dim refProblem As String = DA_POS.DA_MasterInvoice.SaleReferencesProblem( _
                Frm_Login.BranchNumber, ToInt(Cmb_PointNo.SelectedValue, 0), _
                ToInt(Cmb_Warehouse.SelectedValue, 0), ToInt(Cmb_Users.SelectedValue, 0))
            ' An empty result means every reference is usable. "branch", "point" and "store" each
            ' get their own message, and any other code is reported as a user problem.
            ' Unconvertible combo values reach SaleReferencesProblem as 0 through ToInt.
            If refProblem <> "" Then
                Dim refMsg As String
                Select Case refProblem
                    Case "branch"
                        refMsg = UiText.T("فرع هذا الجهاز محذوف أو مؤرشف. غيّر فرع الجهاز («تغيير الفرع») ثم أعد الدخول.")
                    Case "point"
                        refMsg = UiText.T("نقطة البيع المختارة محذوفة أو مؤرشفة. اختر نقطة أخرى أو أعد ربط الجهاز بنقطة.")
                    Case "store"
                        refMsg = UiText.T("المستودع المختار محذوف أو مؤرشف. اختر مستودعاً آخر لهذا الفرع.")
                    Case Else
                        refMsg = UiText.T("المستخدم المختار غير موجود أو معطّل. اختر مستخدماً آخر.")
                End Select
                ' The blocked attempt is traced with the IDs involved. The grid is left untouched,
                ' so the cashier can pick new values and save again.
                CrashLog.Trace("Sale blocked before save: " & refProblem & " branch=" & CType(Frm_Login.BranchNumber, String) & " point=" & Convert.ToString(Cmb_PointNo.SelectedValue) & " store=" & Convert.ToString(Cmb_Warehouse.SelectedValue) & " user=" & Convert.ToString(Cmb_Users.SelectedValue))
                lbl_Error.Text = refMsg
                MessageBox.Show(UiText.T("لم تُحفظ الفاتورة (والسلّة كما هي):") & Environment.NewLine & refMsg, UiText.T("حفظ الفاتورة"), MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, UiText.MsgRtl)
                Return False
            End If

            Return True
        Catch ex As Exception
            PublicFunctions.ShowError(Me.Text, "IsValid", ex, UiText.T("التحقق من الفاتورة"))
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Shows the resource message in lbl_Error, on the error provider for the control and in a
    ''' modal dialog, then focuses the control. The title defaults to the ErrorInAdd resource.
    ''' </summary>
    Private Sub ShowValidationError(control As Control, resourceKey As String, Optional errorTitleKey As String = "ErrorInAdd")
        Dim message As String = ResManager.GetString(resourceKey)
        Dim errorTitle As String = ResManager.GetString(errorTitleKey)

        lbl_Error.Text = message
        ErrorControls.SetError(control, message)

        Dim Frm As New Frm_Message(message, errorTitle, False, "", False)
        Frm.ShowDialog()

        control.Focus()
    End Sub
    Private Sub Btn_Save_Click(sender As Object, e As EventArgs) Handles Btn_Save.Click
        ' Copies the invoice total into the payment labels and resets the change to 0.00 before
        ' SaveInvoice runs.
        lbl_ValTotal.Text = Lbl_Total.Text
        lbl_ValChange.Text = "0.00"

        SaveInvoice()
    End Sub
    ' Returns the quantity the cashier should see for an item row. For
    ' non-master stores the per-store balance is used; the catalog value is
    ' returned unchanged for master stores. Falls back to the catalog
    ' quantity if anything goes wrong.
    Private Function BalanceInStore(barcode As String, catalogQty As Object) As Double
        Dim translated As Boolean
        Dim catalog As Double = Val(Convert.ToString(catalogQty))
        Try
            Dim storeId As Integer = ToInt(Cmb_Warehouse.SelectedValue, 0)
            ' With no usable warehouse ID or an empty barcode, the catalog quantity is returned
            ' unchanged.
            If storeId <= 0 OrElse String.IsNullOrEmpty(barcode) Then Return catalog

            Dim isMaster As Boolean
            ' _storeIsMaster caches each store's IsMasterCasher flag, so the store table is read
            ' once per store while the cache lives. A store that returns no row is treated as
            ' non-master.
            If Not _storeIsMaster.TryGetValue(storeId, isMaster) Then
                Dim dt As DataTable = (New DA_POS.DA_Store).SelectByID(New SELNOLOR.BR_Store With {.ID = storeId})
                isMaster = dt.Rows.Count > 0 AndAlso CType(dt.Rows(0)("IsMasterCasher"), Boolean)
                _storeIsMaster(storeId) = isMaster
            End If

            If isMaster Then Return catalog

            ' Non-master stores report the quantity held in that specific store from
            ' DA_MultiStore.ItemQty.
            Return Convert.ToDouble(DA_POS.DA_MultiStore.ItemQty(barcode, storeId, translated))
        Catch ex As Exception
            ' Any failure, including a database error or a bad conversion, is logged, and the
            ' catalog quantity is returned instead.
            PublicFunctions.Log_Error(Me.Text, "BalanceInStore", ex)
            Return catalog
        End Try
    End Function
End Class
