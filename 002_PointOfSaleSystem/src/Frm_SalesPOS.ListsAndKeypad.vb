' Implements the sales screen's setup and line handling. FillSetting loads the printer, display,
' tax and rounding switches. The Fill methods bind the point, customer, user, branch, warehouse
' and currency lists, each through Prefetched with its own slot and loader. IsClear resets every
' per-invoice field and then renumbers the screen through GetMaxID. It also releases a held
' invoice that was left unused. The grid's CellClick deletes lines, ticks return lines and opens
' the on-screen calculator. The digit, dot and backspace buttons then build txt_Calc up to
' oklength characters.
Imports System.Data.SqlClient
Imports ApexSerialEcr
Imports SELNOLOR
Imports CrystalDecisions.CrystalReports.Engine
Imports DA_POS
Imports GeneralApp
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports PointOfSale_System.MessageHandler
Imports PointOfSale_System.Models
Imports PointOfSale_System.Models.INVOICE
Imports PointOfSale_System.Models.INVOICE.Response
Imports PointOfSale_System.PublicClass
Imports RestSharp
Imports ThoughtWorks.QRCode.Codec
Imports ThoughtWorks.QRCode.Codec.Data
Imports ThoughtWorks.QRCode.Codec.Util
Imports QRCoder
Partial Public Class Frm_SalesPOS
    Inherits Frm_Design

#Region "Declare"
    ''' <summary>
    ''' Walks the control tree depth-first and gives known buttons and the discount checkbox their
    ''' Arabic hints, matched by control name; a control whose name is not listed gets no tooltip.
    ''' </summary>
    Public Sub SetToolTipsRecursive(Optional parent As Control = Nothing)
        ' Each call, including each recursive call for a container, makes its own ToolTip, so
        ' hints for nested controls belong to the instance made for their parent.
        Dim tooltip As New ToolTip() With {.InitialDelay = 500, .ReshowDelay = 100, .AutoPopDelay = 5000}
        If parent Is Nothing Then parent = Me
        For Each ctrl As Control In parent.Controls
            If TypeOf ctrl Is Button Then
                Dim btn As Button = CType(ctrl, Button)
                ' Names are matched exactly, so renaming a button in the designer silently drops
                ' its tooltip.
                Select Case btn.Name
                    Case "Btn_Save" : tooltip.SetToolTip(btn, "اغلاق الفاتورة")
                    Case "Btn_Payments" : tooltip.SetToolTip(btn, "المدفوعات")
                    Case "Btn_SearchInvoice" : tooltip.SetToolTip(btn, "البحث عن فاتورة")
                    Case "Btn_HoldInvoice" : tooltip.SetToolTip(btn, "الانتظار")
                    Case "Btn_Opendrawer" : tooltip.SetToolTip(btn, "فتح الصندوق")
                    Case "Button2" : tooltip.SetToolTip(btn, "اغلاق البرنامج")
                    Case "Btn_Delete" : tooltip.SetToolTip(btn, "افراغ السلة")
                    Case "Btn_addProducts" : tooltip.SetToolTip(btn, "البحث عن منتج")
                    Case "Btn_CloseCash" : tooltip.SetToolTip(btn, "اغلاق الكاش")
                    Case "Btn_Expense" : tooltip.SetToolTip(btn, "المصروفات")
                    Case "Btn_Void" : tooltip.SetToolTip(btn, "الغاء الدفع")
                    Case "Btn_VisaSure" : tooltip.SetToolTip(btn, "التحقق من الفيزا")
                End Select
            ElseIf TypeOf ctrl Is CheckBox Then
                Dim chk As CheckBox = CType(ctrl, CheckBox)
                ' Only the checkbox text goes through UiText.T; the button captions are passed as
                ' literal strings.
                If chk.Name = "Cb_Discount" Then tooltip.SetToolTip(chk, UiText.T("الخصم"))
            End If
            ' Recursing here reaches buttons inside panels and group boxes, which the loop over
            ' the top-level Controls collection would not see.
            If ctrl.HasChildren Then SetToolTipsRecursive(ctrl)
        Next
    End Sub
    ''' <summary>
    ''' Returns True as soon as the appointment settings table has at least one row; a Nothing table
    ''' or an empty one both give False.
    ''' </summary>
    Public Function CheckAppointment() As Boolean
        Dim Obj_DA As New DA_POS.DA_AppointmentSettings()
        Dim dt As DataTable = Obj_DA.SelectAll()
        Return dt IsNot Nothing AndAlso dt.Rows.Count > 0
    End Function
    ''' <summary>
    ''' Copies program settings into form fields by setting ID through Selectby, so each number here
    ''' must match an ID row in the settings table; when the table is Nothing every field keeps its
    ''' previous value.
    ''' </summary>
    Public Sub FillSetting()
        Obj_DA_ProgramSettings = New DA_POS.DA_ProgramSettings()
        ' The loader lambda reads settings group 1 and is handed to Prefetched together with the
        ' _preSettings slot.
        Dim DtSetting As DataTable = Prefetched(_preSettings, Function()
                                                                  Return Obj_DA_ProgramSettings.SelectAll(1)
                                                              End Function)
        If DtSetting IsNot Nothing Then
            ' The cashier printer name goes through CashierPrinter.Effective rather than being
            ' used raw, so that helper has the final say on which printer is used.
            IsCashPrinter = Selectby(DtSetting, 5)
            CashPrinterName = CashierPrinter.Effective(Selectby(DtSetting, 6))
            A4Invoice = Selectby(DtSetting, 15)
            IsKitchenbySetting = Selectby(DtSetting, 3)
            KitchenPrinterName = Selectby(DtSetting, 4)
            IsDistrbuteOrderbyGroup = Selectby(DtSetting, 1)
            RoundQty = Selectby(DtSetting, 7)
            DisplayActive = Selectby(DtSetting, 8)
            DisplayX = Selectby(DtSetting, 9)
            DisplayY = Selectby(DtSetting, 10)
            SalesEnterActive = Selectby(DtSetting, 13)
            IsResturant = Selectby(DtSetting, BusinessProfile.SettingRestaurantsActive)

            ' The copy count is likewise filtered through CashierPrinter.EffectiveCopies instead
            ' of taken straight from setting 16.
            CountCopy = CashierPrinter.EffectiveCopies(Selectby(DtSetting, 16))

            ' Tax inclusive in prices.
            DefaultTaxInclusive = Selectby(DtSetting, 17)

            ' Tax posting switch: on unless setting row 22 has Status 0. Default ON.
            Dim _taxPostingRow = DtSetting.Select("ID = " & 22)
            ' Example: with no row 22 the switch is on; Status "0" or " 0 " (after Trim) turns it
            ' off; any other text, such as "1", leaves it on.
            TaxPostingEnabled = (_taxPostingRow.Length = 0 OrElse Not Convert.ToString(_taxPostingRow(0)("Status")).Trim() = "0")
        End If


    End Sub

    ''' <summary>
    ''' Returns the screen to an empty sale: clears the discount guards and returned-qty snapshot,
    ''' payment splits and price level, picks the first entry in each list, empties the grid, frees
    ''' an unused hold record and refreshes the customer display.
    ''' </summary>
    Public Sub IsClear()
        ' A new invoice resets the discount guard and the returned-qty snapshot.
        _loadedInvoiceDiscount = -1
        _discountScaled = False
        _priorReturned.Clear()
        Dtp_Date.Value = DateTime.Now
        IsCheckVisa = False
        Btn_VisaSure.Visible = False
        Btn_Void.Visible = False
        CustomerPayType = 1
        Valcash = 0 : Valvisa = 0 : Valcredit = 0
        PosTypeID = 0
        PosVoID = 0
        ' A new invoice restarts pricing on the retail level.
        ResetPriceLevel()
        CB_CheckAll.Checked = False
        ISDelevery = False
        IsNotClear = False
        ' Must run before the grid is cleared so Lbl_InvoiceNo already shows the next invoice
        ' number that the new lines will belong to.
        GetMaxID()
        Txt_Barcode.Select()
        Txt_Barcode.Focus()
        If Cmb_PointNo.Items.Count > 0 Then SafeUI.SelectFirst(Cmb_PointNo)
        If Cmb_Customers.Items.Count > 0 Then SafeUI.SelectFirst(Cmb_Customers)
        If Cmb_Branch.Items.Count > 0 Then SafeUI.SelectFirst(Cmb_Branch)
        If Cmb_Warehouse.Items.Count > 0 Then SafeUI.SelectFirst(Cmb_Warehouse)
        If Cmb_CurrancyID.Items.Count > 0 Then SafeUI.SelectFirst(Cmb_CurrancyID)

        Txt_Barcode.Text = ""
        RB_SalesBills.Checked = True
        Lbl_ProductsNo.Text = "0"
        Lbl_Discount.Text = "0"
        Lbl_Tax.Text = "0"
        Lbl_Total.Text = "0"
        Dim gridTable As DataTable
        ' Removing from the last index down keeps the remaining indices valid; counting upward
        ' would skip every other row. This covers unbound rows, and bound rows are cleared through
        ' the table below.
        For i As Integer = gv_data.Rows.Count - 1 To 0 Step -1
            gv_data.Rows.RemoveAt(i)
        Next
        btn_DeleteInvoice.Visible = False
        Cb_Discount.Checked = False
        RB_SalesBack.Enabled = False
        ' When the grid is bound, clearing the DataTable's rows empties the view while keeping its
        ' columns and binding in place.
        gridTable = TryCast(gv_data.DataSource, DataTable)
        If Not IsNothing(gridTable) Then
            gridTable.Rows.Clear()
            gv_data.DataSource = gridTable
        End If

        If Pnl_GroupItems.Controls.Count > 0 Then

            ' Clicking the first group button reloads the item panel only when a different group
            ' is shown; otherwise only the highlighted item card is unmarked and SelectedItem
            ' cleared.
            Dim firstButton As Button = TryCast(Pnl_GroupItems.Controls(0), Button)
            ' Only select if it's not already selected to avoid unnecessary reload
            If firstButton IsNot Nothing AndAlso firstButton.Name <> _shownGroup Then
                firstButton.PerformClick()
            ElseIf SelectedItem IsNot Nothing Then
                MarkItemCard(SelectedItem, False)
                SelectedItem = Nothing
            End If
        End If

        PaymentType = 1
        lbl_Error.Text = ""

        ' The total/change panels are hidden both on this form and on the customer display, so the
        ' customer never sees the change from the last sale.
        TotalAndChangeVisible(False)
        Obj_Frm_CustomerDisplay.TotalAndChangeVisible(False, lbl_TxtTotal.Text, lbl_ValTotal.Text, lbl_TxtChange.Text, lbl_ValChange.Text)
        ' A held invoice that was opened but not used is released: its header is marked not held,
        ' with -1 in Total, StoreID and CustomerID, its detail lines are deleted, and holdID
        ' returns to "-1" so this runs once.
        If holdID <> "-1" AndAlso Not IsHoldUsed Then
            Obj_BR_HoldInvoice = New BR_HoldInvoice
            Obj_DA_HoldInvoice = New DA_HoldInvoice()
            Obj_BR_HoldInvoice.ID = holdID
            Obj_BR_HoldInvoice.HoldStatus = False
            Obj_BR_HoldInvoice.Total = -1
            Obj_BR_HoldInvoice.StoreID = -1
            Obj_BR_HoldInvoice.CustomerID = -1
            Obj_DA_HoldInvoice.Update(Obj_BR_HoldInvoice)

            Obj_BR_DetailsHold = New BR_DetailsHold
            Obj_DA_DetailsHold = New DA_DetailsHold()
            Obj_BR_DetailsHold.SInvoiceID = holdID
            Obj_DA_DetailsHold.Delete(Obj_BR_DetailsHold)
            holdID = "-1"
        End If

        Btn_HoldInvoice.Enabled = True
        ErrorControls.Clear()
        gv_data.Refresh()
        Btn_AlrmMsg.Visible = False
        lbl_AlarmMsg.Visible = False
        RowIndex = Nothing
        RefreshHoldCount()

        ' Deferred settlement step, posted after the clear.
        If _settleStale Then
            SafeUI.Post(Me, AddressOf SettleStaleStep)
        End If

        ' With the customer display active it is refilled from the now-empty grid table with zero
        ' totals.
        If DisplayActive Then
            Dim dt As DataTable = DirectCast(gv_data.DataSource, DataTable)
            Obj_Frm_CustomerDisplay.FillDataCustomerDisplay(dt, 0, Lbl_ProductsNo.Text, Lbl_Discount.Text, Lbl_Tax.Text, Lbl_Total.Text)
        End If

    End Sub

    ''' <summary>
    ''' Shows the next invoice number in Lbl_InvoiceNo, using the _preMaxId slot with GetMaxID as
    ''' its loader.
    ''' </summary>
    Public Sub GetMaxID()
        Dim Obj_DA_MasterInvoice As New DA_POS.DA_MasterInvoice
        Lbl_InvoiceNo.Text = Prefetched(_preMaxId, Function() Obj_DA_MasterInvoice.GetMaxID())
    End Sub

    ''' <summary>
    ''' Loads only the point that matches the login's PointNumber and binds it; if
    ''' StationBinding.EnsureBound rejects this machine for that point, the whole application exits.
    ''' </summary>
    Public Sub FillPoints()
        Dim Obj_DA_Points As New DA_POS.DA_Points
        Dim Obj_BR_Points As New SELNOLOR.BR_Points
        Try
            ' Bind to the logged-in station.
            Obj_BR_Points.ID = Frm_Login.PointNumber
            DtPoints = Prefetched(_prePoints, Function() Obj_DA_Points.SelectByID(Obj_BR_Points))
            If DtPoints IsNot Nothing AndAlso DtPoints.Rows.Count > 0 Then
                ' The binding check runs only when the point exists; an empty result skips both
                ' the check and the list binding.
                If Not StationBinding.EnsureBound(Frm_Login.PointNumber, Me) Then
                    Application.Exit()
                    Return
                End If
                Cmb_PointNo.ValueMember = "ID"
                Cmb_PointNo.DisplayMember = "ArName"
                Cmb_PointNo.DataSource = DtPoints
                ' ValueMember and DisplayMember are set before DataSource, so SelectedValue can
                ' match the login's point ID straight away.
                Cmb_PointNo.SelectedValue = Frm_Login.PointNumber
            End If
        Catch ex As Exception
            Log_Error(Me.Text, "FillPoints", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Binds active customers by ID and CustName and then lets ShowCurrentCustomer update the
    ''' customer view; any error is logged and the list is left as it was.
    ''' </summary>
    Public Sub FillCustomers()
        Try
            Dim Obj_DA_Customers As New DA_POS.DA_Customers
            Dt_Customers = Prefetched(_preCustomers, AddressOf Obj_DA_Customers.GetCustomerIsActive)
            If Dt_Customers IsNot Nothing AndAlso Dt_Customers.Rows.Count > 0 Then
                Cmb_Customers.ValueMember = "ID"
                Cmb_Customers.DisplayMember = "CustName"
                Cmb_Customers.DataSource = Dt_Customers
                ' Runs only after a non-empty bind, so it never sees an empty customer list.
                ShowCurrentCustomer()
            End If
        Catch ex As Exception
            Log_Error(Me.Text, "FillCustomers", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Binds active users and preselects the one who logged in, through Frm_Login.ID.
    ''' </summary>
    Public Sub FillUsers()
        Dim Obj_DA_Users As New DA_POS.DA_Users
        Try
            Dim Dt As DataTable = Prefetched(_preUsers, AddressOf DA_POS.DA_Users.GetUsersIsActive)
            If Dt IsNot Nothing AndAlso Dt.Rows.Count > 0 Then
                Cmb_Users.ValueMember = "ID"
                Cmb_Users.DisplayMember = "UserName"
                Cmb_Users.DataSource = Dt
                Cmb_Users.SelectedValue = Frm_Login.ID
            End If
        Catch ex As Exception
            Log_Error(Me.Text, "FillUsers", ex)
        End Try

    End Sub
    ''' <summary>
    ''' Binds all branches and then narrows the list with AppSession.ApplyBranchScope, so the
    ''' cashier can only choose branches the session permits.
    ''' </summary>
    Public Sub FillBranches()
        Dim Obj_DA_Branches As New DA_POS.DA_Branches
        Try
            Dim Dt As DataTable = Prefetched(_preBranches, AddressOf Obj_DA_Branches.SelectAll)
            If Dt IsNot Nothing AndAlso Dt.Rows.Count > 0 Then
                Cmb_Branch.ValueMember = "ID"
                Cmb_Branch.DisplayMember = "ArName"
                Cmb_Branch.DataSource = Dt
                ' Limit the list to the cashier's authorized branches.
                AppSession.ApplyBranchScope(Cmb_Branch)
            End If
        Catch ex As Exception
            Log_Error(Me.Text, "FillBranches", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Binds all warehouses and then applies AppSession.ApplyStoreScope in the same way as the
    ''' branch list.
    ''' </summary>
    Public Sub FillWarehouses()
        Dim Obj_DA_Store As New DA_POS.DA_Store
        Try
            Dim Dt As DataTable = Prefetched(_preStores, AddressOf Obj_DA_Store.SelectAll)
            If Dt IsNot Nothing AndAlso Dt.Rows.Count > 0 Then
                Cmb_Warehouse.ValueMember = "ID"
                Cmb_Warehouse.DisplayMember = "StoreName"
                Cmb_Warehouse.DataSource = Dt
                ' Limit the list to the cashier's authorized warehouses.
                AppSession.ApplyStoreScope(Cmb_Warehouse)
            End If
        Catch ex As Exception
            Log_Error(Me.Text, "FillWarehouses", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Binds currencies by ID, showing ArEnCurrencyName; IsClear later picks the first one.
    ''' </summary>
    Public Sub Fillcoins()
        Dim Obj_DA_Coins As New DA_POS.DA_Coins
        Try
            Dim Dt As DataTable = Prefetched(_preCoins, AddressOf Obj_DA_Coins.SelectAll)
            If Dt IsNot Nothing AndAlso Dt.Rows.Count > 0 Then

                Cmb_CurrancyID.ValueMember = "ID"
                Cmb_CurrancyID.DisplayMember = "ArEnCurrencyName"
                Cmb_CurrancyID.DataSource = Dt

            End If
        Catch ex As Exception
            Log_Error(Me.Text, "Fillcoins", ex)
        End Try
    End Sub
#End Region


#Region "Sub Routines"

    Private Sub AddDataToGrid(ByVal Bracode As Object)

        Dim dtResult As New DataTable

    End Sub
    ''' <summary>
    ''' Opens the customer screen in sales mode and then reloads the customer list before selecting
    ''' the returned _ID, because a customer just added would not exist in the old list.
    ''' </summary>
    Private Sub Btn_AddCustName_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Btn_AddCustName.Click
        Dim Obj As New Frm_Customers
        Obj.IsSales = True
        ScreenChrome.ShowSubScreen(Obj, Me)
        ' Reloads whether or not the dialog returned OK, so edits made on that screen also show
        ' up.
        FillCustomers()
        Txt_Barcode.Focus()
        If Obj.DialogResult = Windows.Forms.DialogResult.OK Then
            Cmb_Customers.SelectedValue = Obj._ID
        End If
    End Sub
    ''' <summary>
    ''' Handles clicks on the invoice grid by column: 0 removes a line, 1 toggles its return tick, 5
    ''' and 6 open the calculator on sales, 7 opens it for a ticked line, and other columns close
    ''' the calculator. Clicks on 0 and 1 also show the stock balance of the product.
    ''' </summary>
    Private Sub gv_data_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles gv_data.CellClick
        ' Header clicks and clicks outside data rows return here, before any index below is used.
        If Not GridGuard.IsDataRow(sender, e) Then Return
        Try
            Dim DtResult As DataTable

            If e.RowIndex <> -1 Then
                Select Case e.ColumnIndex
                    Case 0
                        ' Deleting lines is blocked while IsNotClear is set.
                        If IsNotClear Then
                            Exit Sub
                        End If

                        If gv_data.Rows.Count > 0 Then
                            Dim Obj As Frm_KeyPad
                            Dim PasswordOK As Boolean
                            ' When the user's permissions require an item password, the keypad
                            ' asks for it; a wrong entry reselects the current row and leaves
                            ' without deleting or showing stock.
                            If CBool(DtPermissions.Rows(0)("AllowItemsPassword")) = True Then
                                Obj = New Frm_KeyPad
                                Obj.IsPass = True
                                Obj.ShowDialog()
                                If DtPermissions.Rows(0)("ItemsPassword") = Obj.ReturnVlue Then
                                    PasswordOK = True
                                Else
                                    gv_data.SelectionMode = DataGridViewSelectionMode.FullRowSelect
                                    gv_data.Rows(gv_data.CurrentRow.Index).Selected = True
                                    Exit Sub
                                End If
                            Else
                                PasswordOK = True
                            End If
                            Obj_BR_DetailsInvoice = New BR_DetailsInvoice
                            ' Capture the line's IndexRow before removal, because after it this row index points at a
                            ' different line or at none. A bound line is deleted from its table, or a re-park writes it back.
                            Obj_BR_DetailsInvoice.SInvoiceID = ToInt(Lbl_InvoiceNo.Text, 0)
                            Obj_BR_DetailsInvoice.IndexRow = CInt(gv_data.Rows(e.RowIndex).Cells("Col_IndexRow").Value)
                            If TypeOf gv_data.Rows(e.RowIndex).DataBoundItem Is DataRowView Then DirectCast(gv_data.Rows(e.RowIndex).DataBoundItem, DataRowView).Delete() Else gv_data.Rows.RemoveAt(e.RowIndex)
                            ' Renumbers Col_IndexRow from 1 after the removal; example: deleting
                            ' the second of three lines leaves the others numbered 1 and 2.
                            For i = 0 To gv_data.Rows.Count - 1
                                gv_data.Rows(i).Cells("Col_IndexRow").Value = i + 1
                            Next

                            SumTotal()
                            Txt_Barcode.Clear()
                            Txt_Barcode.Focus()
                            gv_data.SelectionMode = DataGridViewSelectionMode.FullRowSelect
                            ' The row selection is restored after deletion, and the first
                            ' remaining row is then selected if any rows are left.
                            If e.RowIndex > 0 Then
                                gv_data.Rows(gv_data.CurrentRow.Index).Selected = True
                            End If
                            If gv_data.Rows.Count > 0 Then
                                gv_data.Rows(0).Selected = True
                            End If
                        End If
                        ' An empty grid means the sale is over, so the whole screen is reset
                        ' through IsClear.
                        If gv_data.Rows.Count = 0 Then
                            IsClear()
                        End If
                        If IO.File.Exists(Application.StartupPath & "\sounds\removeitem.wav") Then My.Computer.Audio.Play(Application.StartupPath & "\sounds\removeitem.wav", AudioPlayMode.Background)
                    Case 1
                        ' A Col_Check value that is not True, including an empty cell, becomes
                        ' True.
                        If gv_data.Rows(e.RowIndex).Cells("Col_Check").Value = True Then
                            gv_data.Rows(e.RowIndex).Cells("Col_Check").Value = False
                        Else
                            gv_data.Rows(e.RowIndex).Cells("Col_Check").Value = True
                        End If

                End Select
                ' After a deletion, e.RowIndex may now be past the last row; the stock lookup runs
                ' only while that index still points at a line.
                If e.RowIndex < gv_data.Rows.Count Then
                    Dim Obj_BR_Products As New SELNOLOR.BR_Products
                    Obj_BR_Products.ProductBarcode = gv_data.Rows(e.RowIndex).Cells("Col_Barcode").Value
                    Dim Obj_DA_Product As New DA_POS.DA_Products
                    DtResult = Obj_DA_Product.SelectByBarcodeNo(Obj_BR_Products)

                    ' When the barcode is found, the label shows BalanceInStore for that barcode
                    ' and the product's Qty; an unknown barcode clears the label.
                    If DtResult.Rows.Count > 0 Then
                        lbl_Error.Visible = True
                        lbl_Error.Text = ResManager.GetString("BalanceCurrentQty") & " " & BalanceInStore(Convert.ToString(Obj_BR_Products.ProductBarcode), DtResult.Rows(0)("Qty"))
                    Else
                        lbl_Error.Text = ""
                    End If
                Else
                    Exit Sub
                End If

            End If
            ' Columns 5 and 6 take keypad input only on a sales bill; while RB_SalesBack is
            ' checked the calculator is hidden and row selection returns.
            If e.ColumnIndex = 5 Or e.ColumnIndex = 6 Then
                If RB_SalesBack.Checked = False Then
                    gv_data.SelectionMode = DataGridViewSelectionMode.CellSelect
                    gv_data.Rows(e.RowIndex).Cells(e.ColumnIndex).Selected = True

                    ' Without the ChangeSalePrice permission, column 5 (price) is refused, while
                    ' column 6 still opens the calculator.
                    If Not CBool(DtPermissions.Rows(0)("ChangeSalePrice")) Then
                        If e.ColumnIndex = 5 Then
                            ' Price is read-only for this user.
                            gv_data.SelectionMode = DataGridViewSelectionMode.FullRowSelect
                            gv_data.Rows(gv_data.CurrentRow.Index).Selected = True
                            Gb_Calc.Visible = False
                            gv_data.SelectionMode = DataGridViewSelectionMode.FullRowSelect
                            Exit Sub
                        End If
                    End If
                    Gb_Calc.Visible = True
                    txt_Calc.Text = ""
                    txt_Calc.Focus()
                    ColIndex = e.ColumnIndex
                Else
                    Gb_Calc.Visible = False
                    gv_data.SelectionMode = DataGridViewSelectionMode.FullRowSelect
                End If

            ElseIf e.ColumnIndex = 7 Then
                ' Column 7 can be edited only on a line whose Col_Check is ticked; otherwise an
                ' error is set on CB_CheckAll and a message is shown.
                If gv_data.Rows(e.RowIndex).Cells("Col_Check").Value = True Then
                    gv_data.SelectionMode = DataGridViewSelectionMode.CellSelect
                    gv_data.Rows(e.RowIndex).Cells(e.ColumnIndex).Selected = True
                    Gb_Calc.Visible = True
                    txt_Calc.Text = ""
                    txt_Calc.Focus()
                    ColIndex = e.ColumnIndex
                Else
                    ErrorControls.SetError(CB_CheckAll, ResManager.GetString("PleaseSelectTheItemYouWantToReturn"))
                    Dim f As New Frm_Message(ResManager.GetString("PleaseSelectTheItemYouWantToReturn"), ResManager.GetString("ErrorInItem"), False, "", False)
                    f.ShowDialog()
                End If


            Else

                ' For any other column the calculator closes and full-row selection returns; focus
                ' goes back to the barcode box unless the click was on the tick column.
                Gb_Calc.Visible = False
                gv_data.SelectionMode = DataGridViewSelectionMode.FullRowSelect
                If GridGuard.HasRow(gv_data, e.RowIndex) Then
                    gv_data.Rows(e.RowIndex).Selected = True
                End If


                ' Focus is left alone on column 1, which was just handled by the tick toggle
                ' above.
                If e.ColumnIndex <> 1 Then
                    Txt_Barcode.Focus()
                End If

            End If

        Catch ex As Exception
            Log_Error(Me.Text, "gv_Data_CellClick", ex)
        End Try

    End Sub

    ' qty
    Private Sub Btn_One_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Btn_One.Click
        ' Each digit button appends its digit only while the text is shorter than oklength, so the
        ' calculator entry never grows past that length; the same check is repeated in every digit
        ' button below.
        If txt_Calc.Text.Length < oklength Then
            txt_Calc.Text += "1"
        End If

    End Sub

    Private Sub Btn_Two_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Btn_Two.Click
        If txt_Calc.Text.Length < oklength Then
            txt_Calc.Text += "2"
        End If

    End Sub

    Private Sub Btn_Three_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Btn_Three.Click
        If txt_Calc.Text.Length < oklength Then
            txt_Calc.Text += "3"
        End If

    End Sub

    Private Sub Btn_Four_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Btn_Four.Click
        If txt_Calc.Text.Length < oklength Then
            txt_Calc.Text += "4"
        End If

    End Sub

    Private Sub Btn_Five_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Btn_Five.Click
        If txt_Calc.Text.Length < oklength Then
            txt_Calc.Text += "5"
        End If

    End Sub

    Private Sub Btn_Six_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Btn_Six.Click
        If txt_Calc.Text.Length < oklength Then
            txt_Calc.Text += "6"
        End If

    End Sub

    Private Sub Btn_Seven_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Btn_Seven.Click
        If txt_Calc.Text.Length < oklength Then
            txt_Calc.Text += "7"
        End If

    End Sub

    Private Sub Btn_eight_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Btn_eight.Click
        If txt_Calc.Text.Length < oklength Then
            txt_Calc.Text += "8"
        End If

    End Sub

    Private Sub Btn_nine_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Btn_nine.Click
        If txt_Calc.Text.Length < oklength Then
            txt_Calc.Text += "9"
        End If

    End Sub

    Private Sub Btn_Zero_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Btn_Zero.Click
        If txt_Calc.Text.Length < oklength Then
            txt_Calc.Text += "0"
        End If

    End Sub

    ''' <summary>
    ''' Removes the last character of the calculator text.
    ''' </summary>
    Private Sub Btn_BackSpace_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Btn_BackSpace.Click

        ' The Integer Length is read as a Boolean, so an empty text (length 0) skips the Substring
        ' call, which would otherwise fail with a negative length.
        If txt_Calc.Text.Length Then
            txt_Calc.Text = txt_Calc.Text.Substring(0, txt_Calc.Text.Length - 1)
        End If
    End Sub

    ''' <summary>
    ''' Adds a decimal point once, within the oklength limit.
    ''' </summary>
    Private Sub Btn_Dot_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Btn_Dot.Click
        If txt_Calc.Text.Length < oklength Then
            ' Example: on empty text the result is "0."; the next check then finds a dot and adds
            ' no second one. On "12" the result is "12.", and a further press changes nothing.
            If txt_Calc.Text = "" Then
                txt_Calc.Text = "0."
            End If
            If txt_Calc.Text.Contains(".") = False Then
                txt_Calc.Text += "."
            End If
        End If
    End Sub


#End Region

End Class
