' Event handlers for the sales screen: exit and save-before-exit, customer lookup, appointment
' booking, the calculator panel, cash closing, and drag-scroll and zoom for the item and group
' button panels. Most handlers return focus to Txt_Barcode when they finish. The two appointment
' buttons share one flow: they total per-item periods, open Frm_Appointment, then write every grid
' row through SaveAppointmentDetails. The panel handlers share form-level state (isDragging,
' startPoint, zoomFactor, groupZoom and their group counterparts) between mouse-down, move, up,
' wheel and double-click.
Imports SELNOLOR
Imports DA_POS

Partial Public Class Frm_Sales
    Inherits Frm_Design

    Enum ValidType
        Number = 1
        Srt = 2
        Dob = 3
    End Enum

    ''' <summary>
    ''' Toggles the items group box, and the arrow text records which state it is in.
    ''' </summary>
    Private Sub btn_Move_Click(sender As Object, e As EventArgs) Handles btn_Move.Click
        If btn_Move.Text = "<<" Then
            btn_Move.Text = ">>"
            GB_Items.Visible = False
        Else
            btn_Move.Text = "<<"
            GB_Items.Visible = True
        End If
        Txt_Barcode.Focus()
    End Sub

    ''' <summary>
    ''' Exit flow. An admin leaves by closing this form, and anyone else restarts the application.
    ''' With an empty grid it exits at once. With rows and AllowExitSys set, a keypad password equal
    ''' to ExitSys skips saving, and any other value cancels the exit. Without that permission the
    ''' user chooses to save first (Yes) or to leave unsaved (No).
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        If gv_data.Rows.Count > 0 Then
            If DtPermissions.Rows(0)("AllowExitSys") Then
                Dim objForm As New Frm_KeyPad
                objForm.IsPass = True
                objForm.ShowDialog()
                If DtPermissions.Rows(0)("ExitSys") = objForm.ReturnVlue Then
                    ' Jumps into the No branch's exit line, so a correct password exits without
                    ' the save prompt.
                    GoTo ee
                Else
                    Exit Sub
                End If
            Else
                If MessageBox.Show(MessageHandler.ResManager.GetString("SureOfTheSaveBeforExit"), MessageHandler.ResManager.GetString("ConfirmExit"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    Btn_Save_Click(sender, e)
                    If Frm_Login.ISAdmin Then Me.Close() Else Application.Restart()
                Else
ee:
                    If Frm_Login.ISAdmin Then Me.Close() Else Application.Restart()
                End If
            End If
        Else
            If Frm_Login.ISAdmin Then Me.Close() Else Application.Restart()
        End If
    End Sub

    Private Sub RB_SalesBills_CheckedChanged(sender As Object, e As EventArgs) Handles RB_SalesBills.CheckedChanged
        Txt_Barcode.Focus()
    End Sub

    Private Sub Cb_PrintAfterSave_CheckedChanged(sender As Object, e As EventArgs) Handles Cb_PrintAfterSave.CheckedChanged
        Txt_Barcode.Focus()
    End Sub

    ''' <summary>
    ''' Any exception from recomputing coins or totals is discarded, so a currency change never
    ''' shows an error.
    ''' </summary>
    Private Sub Cmb_CurrancyID_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cmb_CurrancyID.SelectedIndexChanged
        Try
            CoinsDetails()
            SumTotal()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Lbl_Discount_TextChanged(sender As Object, e As EventArgs) Handles Lbl_Discount.TextChanged
        CalcDiscountGrid()
    End Sub

    ''' <summary>
    ''' Spreads the invoice-level discount over the rows in proportion to each row total. For
    ''' example, a discount of 10 with Lbl_Total 90 gives a ratio of 10/(90+10)=0.1, so a row
    ''' totalling 50 gets Col_DisVal 5 and Col_DiscountPer 0.05. A discount of 0 or less leaves the
    ''' rows untouched.
    ''' </summary>
    Public Sub CalcDiscountGrid()
        If CDbl(Lbl_Discount.Text) > 0 Then
            For I As Integer = 0 To gv_data.Rows.Count - 1
                gv_data.Rows(I).Cells("Col_DisVal").Value = CDbl(Lbl_Discount.Text) / (CDbl(Lbl_Total.Text) + CDbl(Lbl_Discount.Text)) * gv_data.Rows(I).Cells("Col_Total").Value
                gv_data.Rows(I).Cells("Col_DiscountPer").Value = gv_data.Rows(I).Cells("Col_DisVal").Value / 100
            Next
        End If
    End Sub

    ''' <summary>
    ''' The label text is picked by LanguageID. For any other language the label becomes visible
    ''' with whatever text it already held.
    ''' </summary>
    Private Sub Btn_AlrmMsg_MouseHover(sender As Object, e As EventArgs) Handles Btn_AlrmMsg.MouseHover
        lbl_AlarmMsg.Visible = True
        If LanguageID = Languages.Arabic Then
            lbl_AlarmMsg.Text = ""
            lbl_AlarmMsg.Text = UiText.T("تنبيه : لقد وصلت هذه المادة الى الحد الادني للطلب")
            Exit Sub
        ElseIf LanguageID = Languages.English Then
            lbl_AlarmMsg.Text = ""
            lbl_AlarmMsg.Text = "Warn:You Have reach The Minimum Quantity For This Item"
            Exit Sub
        End If
    End Sub

    Private Sub Btn_AlrmMsg_MouseLeave(sender As Object, e As EventArgs) Handles Btn_AlrmMsg.MouseLeave
        lbl_AlarmMsg.Visible = False
    End Sub

    Private Sub Btn_Settings_Click(sender As Object, e As EventArgs) Handles Btn_Settings.Click

        Dim OBJFRM As New Frm_SaleSettings
        OBJFRM.ShowDialog()
    End Sub

    Private Sub txt_Calc_KeyDown(sender As Object, e As KeyEventArgs) Handles txt_Calc.KeyDown
        If e.KeyData = Keys.Enter Then
            Btn_Done_Click(sender, e)
        End If
    End Sub

    Private Sub Btn_Delivery_Click(sender As Object, e As EventArgs) Handles Btn_Delivery.Click
        Dim dispatchForm As New Frm_Dispatch
        dispatchForm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Every selection first resets pay type to 1 and clears address and phone. Customer ID 1 hides
    ''' the appointment button and keeps those defaults. Any other customer fills address, phone and
    ''' PayType from Dt_Customers. That customer shows the appointment button only when the grid has
    ''' rows and IsCheckAppointment is set; otherwise the button keeps its current visibility.
    ''' </summary>
    Private Sub Cmb_Customers_SelectedValueChanged(sender As Object, e As EventArgs) Handles Cmb_Customers.SelectedValueChanged
        CustomerPayType = 1
        lbl_adress.Text = ""
        lbl_Phone.Text = ""
        If Not IsNothing(Cmb_Customers.SelectedValue) Then
            If Dt_Customers.Rows.Count > 0 Then
                Dim dts = Dt_Customers.Select("ID=" & Cmb_Customers.SelectedValue)
                If dts.Length > 0 Then
                    If dts(0)("ID") <> 1 Then
                        If gv_data.Rows.Count > 0 And IsCheckAppointment Then
                            Btn_Bookanappointment.Visible = True
                        End If
                        lbl_adress.Text = dts(0)("address1").ToString()
                        lbl_Phone.Text = dts(0)("phone1").ToString()
                        CustomerPayType = Integer.Parse(dts(0)("PayType").ToString)
                    Else
                        Btn_Bookanappointment.Visible = False
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Enter with typed text that matches no list item resolves it in order: exact Phone1 match,
    ''' then exact CustName match. Only if both fail does it open the customer form to create one.
    ''' </summary>
    Private Sub Cmb_Customers_KeyDown(sender As Object, e As KeyEventArgs) Handles Cmb_Customers.KeyDown
        If e.KeyData = Keys.Enter Then
            If IsNothing(Cmb_Customers.SelectedValue) Then
                ' Single quotes are doubled so the typed text stays inside the DataTable.Select
                ' string literal.
                Dim dts = Dt_Customers.Select("Phone1='" & Cmb_Customers.Text.Replace("'", "''") & "'")
                If dts.Length > 0 Then
                    Cmb_Customers.SelectedValue = dts(0)("ID")
                    Exit Sub
                End If
                Dim dtss = Dt_Customers.Select("CustName='" & Cmb_Customers.Text.Replace("'", "''") & "'")
                If dtss.Length > 0 Then
                    Cmb_Customers.SelectedValue = dtss(0)("ID")
                    Exit Sub
                End If

                Dim objfrm As New Frm_Customers

                ' Numeric input is taken as a phone number, anything else as a name, to prefill
                ' the new customer form.
                If IsNumaric(Cmb_Customers.Text) Then
                    objfrm.Txt_Phone1.Text = Cmb_Customers.Text
                Else
                    objfrm.Txt_CustName.Text = Cmb_Customers.Text
                End If

                objfrm.IsSales = True
                ScreenChrome.ShowSubScreen(objfrm, Me)
                ' The list is refilled before selecting, so the newly created customer ID exists
                ' in the combo's data source.
                FillCustomers()
                Cmb_Customers.SelectedValue = objfrm.CustomerSalesID
                Txt_Barcode.Focus()
            End If
        End If
    End Sub

    Private Sub btn_Keyboard_Click(sender As Object, e As EventArgs) Handles btn_Keyboard.Click
        ' Hides the on-screen keyboard and then shows it again, so one click always ends with it
        ' shown.
        Keyboard_Hide()
        Keyboard_Show()
    End Sub

    ''' <summary>
    ''' Sums WarnPeriods for every grid row into the appointment length, using one database lookup
    ''' per barcode. Each lookup expects at least one result row. On OK the grid is saved against
    ''' the returned master ID.
    ''' </summary>
    Private Sub Btn_Bookanappointment_Click(sender As Object, e As EventArgs) Handles Btn_Bookanappointment.Click

        Dim objFrm As New Frm_Appointment
        Dim TotalAppo As Double = 0
        For I As Integer = 0 To gv_data.Rows.Count - 1
            Dim Obj_BR As New BR_Appointment
            Obj_BR.ProductBarcode = gv_data.Rows(I).Cells("Col_Barcode").Value
            Dim obj_DR As New DA_Appointment
            Dim Dt_Pro As DataTable = obj_DR.GetPeriodByProductBarcode(Obj_BR)
            TotalAppo += Convert.ToDouble(Dt_Pro.Rows(0)("WarnPeriods").ToString)
        Next
        objFrm.TotalAppointmentMinute = TotalAppo
        objFrm.CustomerID = Cmb_Customers.SelectedValue
        objFrm.IsSale = True
        objFrm.ScreenName = Btn_Bookanappointment.Text
        objFrm.ShowDialog()
        If objFrm.DialogResult = DialogResult.OK Then
            IsAppointment = True
            SaveAppointmentDetails(objFrm.MasterID)
        End If
    End Sub

    ''' <summary>
    ''' Writes each grid row as an appointment detail, reusing one BR_DetailsInvoice whose fields
    ''' are overwritten on each pass. A row is updated when its Col_SInvoiceID is not "-1" and
    ''' holdID is "-1"; otherwise it is inserted. On an exception the message box shows it and the
    ''' loop stops. Rows already written stay written, and the screen is not cleared.
    ''' </summary>
    Sub SaveAppointmentDetails(ByVal masterID As Integer)
        Obj_BR_DetailsInvoice = New BR_DetailsInvoice
        Obj_DA_DetailsInvoice = New DA_DetailsInvoice
        Try
            Dim SaveInvoiceRes As Integer

            For I As Integer = 0 To gv_data.Rows.Count - 1
                Obj_BR_DetailsInvoice.SInvoiceID = masterID
                Obj_BR_DetailsInvoice.SPrintNo = 0

                Obj_BR_DetailsInvoice.SBranchID = Frm_Login.BranchNumber
                Obj_BR_DetailsInvoice.ProductBarcode = gv_data.Rows(I).Cells("Col_Barcode").Value
                Obj_BR_DetailsInvoice.Price = CDbl(gv_data.Rows(I).Cells("Col_SellPrice").Value)
                Obj_BR_DetailsInvoice.Qty = CDbl(gv_data.Rows(I).Cells("Col_Qty").Value)
                Obj_BR_DetailsInvoice.ProductCost = 0
                Obj_BR_DetailsInvoice.DiscountPer = CDbl(gv_data.Rows(I).Cells("Col_DiscountPer").Value)
                Obj_BR_DetailsInvoice.TaxPer = CDbl(gv_data.Rows(I).Cells("Col_Tax").Value)
                Obj_BR_DetailsInvoice.TaxValue = CDbl(gv_data.Rows(I).Cells("Col_TaxValue").Value)
                Obj_BR_DetailsInvoice.serial = CDbl(gv_data.Rows(I).Cells("Col_ID").Value)
                Obj_BR_DetailsInvoice.PtoductsDesc = gv_data.Rows(I).Cells("Col_ItemName").Value
                Obj_BR_DetailsInvoice.ServicePer = 0
                Obj_BR_DetailsInvoice.GroupID = gv_data.Rows(I).Cells("Col_GroupID").Value
                Obj_BR_DetailsInvoice.SellPrice = CDbl(gv_data.Rows(I).Cells("Col_SellPrice").Value)
                Obj_BR_DetailsInvoice.Cost = CDbl(gv_data.Rows(I).Cells("Col_Cost").Value)
                Obj_BR_DetailsInvoice.IndexRow = CInt(gv_data.Rows(I).Cells("Col_IndexRow").Value)
                Obj_BR_DetailsInvoice.OfferQty = 0
                Obj_BR_DetailsInvoice.OfferPrice = 0
                Obj_BR_DetailsInvoice.Total = CDbl(gv_data.Rows(I).Cells("Col_Total").Value)
                ' Sales mode forces no return. In return mode a DBNull return quantity becomes 0
                ' and the row's check cell is stored.
                If RB_SalesBills.Checked Then
                    Obj_BR_DetailsInvoice.ReurnQty = 0
                    Obj_BR_DetailsInvoice.IsReturnCheck = False
                Else
                    Obj_BR_DetailsInvoice.ReurnQty = IIf(IsDBNull(gv_data.Rows(I).Cells("Col_ReurnQty").Value) = True, 0, gv_data.Rows(I).Cells("Col_ReurnQty").Value)
                    Obj_BR_DetailsInvoice.IsReturnCheck = gv_data.Rows(I).Cells("Col_Check").Value
                End If
                Obj_BR_DetailsInvoice.DisVal = CDbl(gv_data.Rows(I).Cells("Col_DisVal").Value)

                If gv_data.Rows(I).Cells("Col_SInvoiceID").Value <> "-1" And holdID = "-1" Then
                    SaveInvoiceRes = Obj_DA_DetailsInvoice.UpdateAppointment(Obj_BR_DetailsInvoice)
                Else
                    SaveInvoiceRes = Obj_DA_DetailsInvoice.InsertAppointment(Obj_BR_DetailsInvoice)
                End If
            Next
            ' The grid is cleared only after every row was written without error.
            IsClear()
            Txt_Barcode.Focus()

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Same flow as booking, except IsSale is not set and focus goes back to the barcode box
    ''' whether or not the dialog was confirmed.
    ''' </summary>
    Private Sub Btn_FolowAppointment_Click(sender As Object, e As EventArgs) Handles Btn_FolowAppointment.Click
        Dim objFrm As New Frm_Appointment
        Dim TotalAppo As Double = 0
        For I As Integer = 0 To gv_data.Rows.Count - 1
            Dim Obj_BR As New BR_Appointment
            Obj_BR.ProductBarcode = gv_data.Rows(I).Cells("Col_Barcode").Value
            Dim obj_DR As New DA_Appointment
            Dim Dt_Pro As DataTable = obj_DR.GetPeriodByProductBarcode(Obj_BR)
            TotalAppo += Convert.ToDouble(Dt_Pro.Rows(0)("WarnPeriods").ToString)
        Next
        objFrm.TotalAppointmentMinute = TotalAppo
        objFrm.CustomerID = Cmb_Customers.SelectedValue
        objFrm.ScreenName = Btn_FolowAppointment.Text
        objFrm.ShowDialog()
        If objFrm.DialogResult = DialogResult.OK Then
            IsAppointment = True
            SaveAppointmentDetails(objFrm.MasterID)
        End If
        Txt_Barcode.Focus()
    End Sub

    Private Sub gv_data_MouseClick(sender As Object, e As MouseEventArgs) Handles gv_data.MouseClick
        Txt_Barcode.Focus()
    End Sub

    Private Sub btn_SendTax_Click(sender As Object, e As EventArgs) Handles btn_SendTax.Click
        ' Sends the invoice number currently shown in Lbl_InvoiceNo along with two fixed
        ' arguments.
        Dim Tax As New JordanTax
        Tax.SaveUBLXml(Lbl_InvoiceNo.Text, 1, 1)
    End Sub

    ''' <summary>
    ''' Resets the calculator input and its discount mode before hiding the panel. It then restores
    ''' full-row selection on the grid.
    ''' </summary>
    Private Sub Btn_HideCalc_Click(sender As Object, e As EventArgs) Handles Btn_HideCalc.Click
        txt_Calc.Text = ""
        Cb_Discount.Checked = False
        Gb_Calc.Visible = False
        Gb_Calc.Hide()
        Txt_Barcode.Focus()
        gv_data.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        ' On an empty grid there is no current row and nothing is selected.
        If gv_data.CurrentRow IsNot Nothing Then gv_data.Rows(gv_data.CurrentRow.Index).Selected = True
    End Sub

    Private Sub Btn_CloseCash_Click(sender As Object, e As EventArgs) Handles Btn_CloseCash.Click
        ' A red hold button marks open held invoices, and cash cannot be closed until they are
        ' cleared. Otherwise CanOpenForUser decides whether the saved user may open the close-cash
        ' form.
        If Btn_HoldInvoice.BackColor = Color.Red Then
            Dim Objfrm As New Frm_Message(MessageHandler.ResManager.GetString("PleaseCloseHoldinvoices"), False, False, "", False)
            Objfrm.ShowDialog()
        Else
            If Not Frm_CloseCash.CanOpenForUser(Me, Frm_Login.SavedUserId) Then Exit Sub
            Dim objFRm As New Frm_CloseCash
            objFRm.ShowDialog()
        End If
    End Sub

    Private Sub Btn_Expense_Click(sender As Object, e As EventArgs) Handles Btn_Expense.Click
        Frm_AddExpense.Open(Me)
    End Sub

    ''' <summary>
    ''' The row index is captured before the dialog opens. The new description replaces Col_ItemName
    ''' only when the dialog returns OK.
    ''' </summary>
    Private Sub gv_data_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles gv_data.CellDoubleClick
        If Not GridGuard.IsDataRow(sender, e) Then Exit Sub
        If gv_data.Rows.Count > 0 Then
            Dim Objfrm As New Frm_ItemDescriptions
            Dim R As Integer = gv_data.CurrentRow.Index
            Objfrm.txt_OldItem.Text = gv_data.Rows(R).Cells("Col_ItemName").Value
            Objfrm.Txt_Desc.Focus()
            Objfrm.Txt_Desc.Select()
            Objfrm.ShowDialog()
            If Objfrm.DialogResult = DialogResult.OK Then
                gv_data.Rows(R).Cells("Col_ItemName").Value = Objfrm.Desc
            End If
        End If
    End Sub

    ' --- الحركة بالسحب ---
    Private Sub Pnl_Items_MouseDown(sender As Object, e As MouseEventArgs) Handles Pnl_Items.MouseDown
        ' The press point stays fixed for the whole drag. Each move measures its offset from this
        ' point.
        isDragging = True
        startPoint = e.Location
    End Sub

    Private Sub Pnl_Items_MouseMove(sender As Object, e As MouseEventArgs) Handles Pnl_Items.MouseMove
        If isDragging Then
            ' AutoScrollPosition reads back negative offsets but is set with positive ones, hence
            ' the negation. For example, a read of (0,-100), a start Y of 200 and a mouse Y of 150
            ' set Y to 100+200-150=150, which scrolls 50 further down.
            Pnl_Items.AutoScrollPosition = New Point(-Pnl_Items.AutoScrollPosition.X + startPoint.X - e.X,
                                                 -Pnl_Items.AutoScrollPosition.Y + startPoint.Y - e.Y)
        End If
    End Sub

    Private Sub Pnl_Items_MouseUp(sender As Object, e As MouseEventArgs) Handles Pnl_Items.MouseUp
        isDragging = False
    End Sub

    ' --- التكبير بالعجلة ---

    Private Sub Pnl_Items_MouseWheel(sender As Object, e As MouseEventArgs) Handles Pnl_Items.MouseWheel
        ' Zoom applies only while Ctrl is held. Each notch moves the factor by 0.1, clamped to 0.6
        ' through 1.8.
        If Control.ModifierKeys = Keys.Control Then
            If e.Delta > 0 Then zoomFactor += 0.1 Else zoomFactor -= 0.1
            If zoomFactor < 0.6 Then zoomFactor = 0.6
            If zoomFactor > 1.8 Then zoomFactor = 1.8
            ResizeAllItems()
        End If
    End Sub

    ''' <summary>
    ''' Only Button children are resized, and they stay square. For example, a base size of 100 at
    ''' zoom 1.2 gives 120 by 120. Other child controls keep their size.
    ''' </summary>
    Private Sub ResizeAllItems()
        Dim newSize = CInt(baseItemSize * zoomFactor)
        For Each ctrl As Control In Pnl_Items.Controls
            If TypeOf ctrl Is Button Then
                Dim btn = DirectCast(ctrl, Button)
                btn.Width = newSize
                btn.Height = newSize
            End If
        Next
    End Sub

    ' --- التكبير بالدبل كليك ---
    Private Sub Pnl_Items_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles Pnl_Items.MouseDoubleClick
        ' Toggles between an enlarged 1.6 and normal size. Any zoom below 1.4 counts as not
        ' enlarged.
        If zoomFactor < 1.4 Then
            zoomFactor = 1.6
        Else
            zoomFactor = 1
        End If
        ResizeAllItems()
    End Sub

    ' --- Drag ---

    Private Sub Pnl_GroupItems_MouseDown(sender As Object, e As MouseEventArgs) Handles Pnl_GroupItems.MouseDown
        ' Mirrors the item panel drag, with its own flag and start point so the two panels scroll
        ' independently.
        isDraggingGroups = True
        startPointGroups = e.Location
    End Sub

    Private Sub Pnl_GroupItems_MouseMove(sender As Object, e As MouseEventArgs) Handles Pnl_GroupItems.MouseMove
        If isDraggingGroups Then
            Pnl_GroupItems.AutoScrollPosition = New Point(-Pnl_GroupItems.AutoScrollPosition.X + startPointGroups.X - e.X,
                                              -Pnl_GroupItems.AutoScrollPosition.Y + startPointGroups.Y - e.Y)
        End If
    End Sub

    Private Sub Pnl_GroupItems_MouseUp(sender As Object, e As MouseEventArgs) Handles Pnl_GroupItems.MouseUp
        isDraggingGroups = False
    End Sub

    ' --- زوم التحكم بالعجلة ---

    Private Sub Pnl_GroupItems_MouseWheel(sender As Object, e As MouseEventArgs) Handles Pnl_GroupItems.MouseWheel
        ' Same Ctrl-wheel rule as the item panel, with an upper limit of 2.0.
        If Control.ModifierKeys = Keys.Control Then
            If e.Delta > 0 Then groupZoom += 0.1 Else groupZoom -= 0.1
            If groupZoom < 0.6 Then groupZoom = 0.6
            If groupZoom > 2.0 Then groupZoom = 2.0
            ResizeGroupItems()
        End If
    End Sub

    ''' <summary>
    ''' The single Font shared by every group button. It stays Nothing until the first group resize.
    ''' </summary>
    Private groupZoomFont As Font

    ''' <summary>
    ''' Only height and font change; widths are left alone. Font size is 10+2×zoom, so zoom 1.0
    ''' gives 12pt and 2.0 gives 14pt.
    ''' </summary>
    Private Sub ResizeGroupItems()
        Dim newHeight = CInt(baseGroupButtonHeight * groupZoom)
        Dim oldGroupFont As Font = groupZoomFont
        groupZoomFont = New Font("Tahoma", CSng(10 + (groupZoom * 2)), FontStyle.Bold)
        For Each ctrl As Control In Pnl_GroupItems.Controls
            If TypeOf ctrl Is Button Then
                Dim btn = DirectCast(ctrl, Button)
                btn.Height = newHeight
                btn.Font = groupZoomFont
            End If
        Next
        ' The previous font is disposed only after every button has been switched to the new one,
        ' so no button still holds it.
        If oldGroupFont IsNot Nothing Then oldGroupFont.Dispose()
    End Sub

    ' --- زوم الدبل كليك للمجموعات ---
    Private Sub Pnl_GroupItems_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles Pnl_GroupItems.MouseDoubleClick
        ' Toggles between 1.8 and normal, using the same 1.4 threshold as the item panel.
        If groupZoom < 1.4 Then
            groupZoom = 1.8
        Else
            groupZoom = 1.0 ' إعادة إلى الحجم الطبيعي
        End If
        ResizeGroupItems()
    End Sub

End Class
