' Sets up the purchase screen's lookups, resets it for a new invoice, and drives an on-screen
' numeric keypad that writes into the current grid row. Load applies colours, registers the
' supplier and tax refreshers with DataWatch, and sizes the window. It then fills each lookup
' combo and calls IsClear, which relies on those combos already being bound. The keypad buttons
' build text in txt_Calc up to oklength characters. Btn_Done then writes that text into the column
' chosen by ColIndex, rounded to VarCurrencyDecimalDigit places, and triggers the currency and tax
' recalculation.
Imports SELNOLOR
Imports DA_POS
Partial Public Class Frm_Purchase
    Inherits Frm_Design

#Region "Functions"

    ''' <summary>
    ''' Each assignment reads the setting again and passes its string to Color.FromArgb, which takes
    ''' an Integer, so VB's implicit conversion needs the setting to hold a numeric ARGB value;
    ''' non-numeric text throws InvalidCastException.
    ''' </summary>
    Sub FillColor()
        Label3.BackColor = Color.FromArgb(My.Settings.Item("SystemColor").ToString)
        Label18.BackColor = Color.FromArgb(My.Settings.Item("SystemColor").ToString)
        Label19.BackColor = Color.FromArgb(My.Settings.Item("SystemColor").ToString)
        btn_Move.BackColor = Color.FromArgb(My.Settings.Item("SystemColor").ToString)
        Pnl_GroupItems.BackColor = Color.FromArgb(My.Settings.Item("SystemColor").ToString)
        Button2.BackColor = Color.FromArgb(My.Settings.Item("SystemColor").ToString)
        btn_Keyboard.BackColor = Color.FromArgb(My.Settings.Item("SystemColor").ToString)

        Label3.ForeColor = Color.FromArgb(My.Settings.Item("TextColor").ToString)
        Label18.ForeColor = Color.FromArgb(My.Settings.Item("TextColor").ToString)
        Label19.ForeColor = Color.FromArgb(My.Settings.Item("TextColor").ToString)
        btn_Move.ForeColor = Color.FromArgb(My.Settings.Item("TextColor").ToString)
        Pnl_GroupItems.ForeColor = Color.FromArgb(My.Settings.Item("TextColor").ToString)
        Button2.ForeColor = Color.FromArgb(My.Settings.Item("TextColor").ToString)

        gv_data.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(My.Settings.Item("SystemColor").ToString)
        gv_data.ColumnHeadersDefaultCellStyle.ForeColor = Color.FromArgb(My.Settings.Item("TextColor").ToString)
        ' Row-header and cell text is fixed to black whatever TextColor holds; only the column
        ' headers follow the configured colours.
        gv_data.RowHeadersDefaultCellStyle.ForeColor = Color.Black
        gv_data.DefaultCellStyle.ForeColor = Color.Black

        Btn_BackSpace.BackColor = Color.FromArgb(My.Settings.Item("SystemColor").ToString)
        Btn_Dot.BackColor = Color.FromArgb(My.Settings.Item("SystemColor").ToString)
        Btn_Zero.BackColor = Color.FromArgb(My.Settings.Item("SystemColor").ToString)
        Btn_One.BackColor = Color.FromArgb(My.Settings.Item("SystemColor").ToString)
        Btn_Two.BackColor = Color.FromArgb(My.Settings.Item("SystemColor").ToString)
        Btn_Three.BackColor = Color.FromArgb(My.Settings.Item("SystemColor").ToString)
        Btn_Four.BackColor = Color.FromArgb(My.Settings.Item("SystemColor").ToString)
        Btn_Five.BackColor = Color.FromArgb(My.Settings.Item("SystemColor").ToString)
        Btn_Six.BackColor = Color.FromArgb(My.Settings.Item("SystemColor").ToString)
        Btn_Seven.BackColor = Color.FromArgb(My.Settings.Item("SystemColor").ToString)
        Btn_eight.BackColor = Color.FromArgb(My.Settings.Item("SystemColor").ToString)
        Btn_nine.BackColor = Color.FromArgb(My.Settings.Item("SystemColor").ToString)

        Btn_BackSpace.ForeColor = Color.FromArgb(My.Settings.Item("TextColor").ToString)
        Btn_Dot.ForeColor = Color.FromArgb(My.Settings.Item("TextColor").ToString)
        Btn_Zero.ForeColor = Color.FromArgb(My.Settings.Item("TextColor").ToString)
        Btn_One.ForeColor = Color.FromArgb(My.Settings.Item("TextColor").ToString)
        Btn_Two.ForeColor = Color.FromArgb(My.Settings.Item("TextColor").ToString)
        Btn_Three.ForeColor = Color.FromArgb(My.Settings.Item("TextColor").ToString)
        Btn_Four.ForeColor = Color.FromArgb(My.Settings.Item("TextColor").ToString)
        Btn_Five.ForeColor = Color.FromArgb(My.Settings.Item("TextColor").ToString)
        Btn_Six.ForeColor = Color.FromArgb(My.Settings.Item("TextColor").ToString)
        Btn_Seven.ForeColor = Color.FromArgb(My.Settings.Item("TextColor").ToString)
        Btn_eight.ForeColor = Color.FromArgb(My.Settings.Item("TextColor").ToString)
        Btn_nine.ForeColor = Color.FromArgb(My.Settings.Item("TextColor").ToString)

    End Sub
#End Region
    ''' <summary>
    ''' Layout is suspended while colours and data are applied and resumed with a forced layout pass
    ''' before ScreenStyle and the dynamic groups run. FillPoints can close the form, but it only
    ''' exits itself, so the remaining calls in this handler still run.
    ''' </summary>
    Private Sub Frm_Purchase_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PointOfSale_System.UiFx.SmoothOpen(Me)
        Me.SuspendLayout()
        FillColor()
        ApplyPurchaseModernDesign()

        ' Both callbacks rebuild their combo from a fresh query, so running them again replaces
        ' the list rather than appending to it.
        DataWatch.Watch(Me, "DA_Suppliers.", AddressOf FillSuppliers)
        DataWatch.Watch(Me, "DA_Tax.", AddressOf FillTax)
        Me.AutoScroll = True
        ' Only when shown as a top-level window are the size limits cleared and the form stretched
        ' over the working area of whichever screen holds the mouse pointer.
        If Me.TopLevel Then
            Me.WindowState = FormWindowState.Normal
            Me.MaximumSize = Size.Empty
            Me.MinimumSize = Size.Empty


            Me.Bounds = Screen.FromPoint(Cursor.Position).WorkingArea
        End If
        Me.KeyPreview = True

        FillPoints()
        FillSuppliers()
        FillUsers()
        FillBranches()
        FillWarehouses()
        Fillcoins()
        FillTax()
        ' IsClear runs after every Fill call because it selects default values in the combos those
        ' calls bind.
        IsClear()

        For ii As Integer = 0 To gv_data.Rows.Count - 1
            Dim row As DataGridViewRow = gv_data.Rows(ii)
            row.Height = 50
        Next
        Call CreatDtTrans()
        ' Calls btn_Move's click handler directly, passing the Load event's own sender and
        ' arguments.
        btn_Move_Click(sender, e)
        Me.ResumeLayout(True)
        PointOfSale_System.ScreenStyle.Apply(Me)
        CreatDynamicGroup()
    End Sub

    ''' <summary>
    ''' The active-tax table is kept in DtTax and bound to the tax column with ID as value and
    ''' TaxName as text. When no active tax exists, the column keeps whatever source it had.
    ''' </summary>
    Sub FillTax()


        Dim Obj_DA_Tax As New DA_Tax
        Try


            DtTax = Obj_DA_Tax.GetTaxIsActive
            If DtTax.Rows.Count > 0 Then
                Col_TaxPer.ValueMember = "ID"
                Col_TaxPer.DisplayMember = "TaxName"
                Col_TaxPer.DataSource = DtTax
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "FillItemsGroup", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Looks up the selected currency and stores its conversion factor and decimal places; Btn_Done
    ''' rounds keypad entries to that many places. For example, 3 places turns 2.34567 into 2.346.
    ''' Any failure, such as no selected currency or no matching row, is swallowed and the previous
    ''' values remain.
    ''' </summary>
    Sub CoinsDetails()
        Dim Obj_DA_Coins As New DA_Coins
        Dim Obj_BR_Coins As New BR_Coins
        Try
            Obj_BR_Coins.ID = Cmb_CurrancyID.SelectedValue
            Dim Dt As DataTable = Obj_DA_Coins.SelectByID(Obj_BR_Coins)
            VarCurrencyValue = Dt.Rows(0).Item("ConversionFactor")
            VarCurrencyDecimalDigit = Dt.Rows(0).Item("NumberOfDecimalPlaces")

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Declared without a return type, so the bound DataTable is returned as Object. ValueMember
    ''' and DisplayMember are set before DataSource so the binding uses them from the start.
    ''' </summary>
    Function CreatDtTrans()
        Dim dt = PurchaseDocTypeInfo.ToTable(PurchaseDocTypeInfo.ClassicScreenTypes())
        Cmb_Traans.ValueMember = "ID"
        Cmb_Traans.DisplayMember = "Name"
        Cmb_Traans.DataSource = dt
        Return dt
    End Function
    ''' <summary>
    ''' Falls back to Purchase when nothing is selected or when SelectedValue cannot be converted to
    ''' an Integer, so callers always get a document type.
    ''' </summary>
    Private ReadOnly Property SelectedDocType As PurchaseDocType
        Get
            Try
                If Cmb_Traans.SelectedValue Is Nothing Then Return PurchaseDocType.Purchase
                Return CType(CInt(Cmb_Traans.SelectedValue), PurchaseDocType)
            Catch
                Return PurchaseDocType.Purchase
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Errors are logged rather than raised, so neither Load nor the DataWatch callback is
    ''' interrupted by a failed supplier load.
    ''' </summary>
    Sub FillSuppliers()
        Try
            SupplierCombo.Bind(Cmb_Supplier, False)
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "FillItemsGroup", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the screen to a blank invoice by taking the next invoice number, resetting the
    ''' selections and totals, clearing the grid and item panel, and setting payment to cash.
    ''' SelectValueOrFirst falls back to the first item when the login or session value is absent
    ''' from the list.
    ''' </summary>
    Sub IsClear()
        GetMaxID()
        Txt_Barcode.Select()
        Txt_Barcode.Focus()
        SafeUI.SelectValueOrFirst(Cmb_PointNo, Frm_Login.PointNumber)
        SafeUI.SelectFirst(Cmb_Supplier)
        SafeUI.SelectValueOrFirst(Cmb_Users, AppSession.UserID)
        SafeUI.SelectValueOrFirst(Cmb_Branch, Frm_Login.BranchNumber)
        SafeUI.SelectFirst(Cmb_Warehouse)
        SafeUI.SelectFirst(Cmb_CurrancyID)
        Txt_Barcode.Text = ""
        Lbl_ProductsNo.Text = 0
        Lbl_Discount.Text = 0
        Lbl_Tax.Text = 0
        Lbl_Total.Text = 0

        ' The row count is fixed when the loop starts and index 0 is removed each time, so every
        ' row goes; removing at ii would skip rows as the indexes shift.
        For ii As Integer = 0 To gv_data.Rows.Count - 1
            gv_data.Rows.RemoveAt(0)
        Next

        btn_DeleteInvoice.Visible = False

        DisposeChildren(Pnl_Items)

        PaymentType = PublicVariables.PaymentType.Cash

        lbl_Error.Text = ""

        Call TotalAndChangeVisible(False)

        ' When a held invoice was loaded, its hold header is updated with HoldStatus False and
        ' Total, StoreID and SupplierID set to -1. Its held detail rows are then deleted.
        ' Resetting holdID to "-1" keeps this from running again on the next clear.
        If holdID <> "-1" Then

            Obj_BR_PurchaseHoldInvoice = New BR_PurchaseHoldInvoice
            Obj_DA_PurchaseHoldInvoice = New DA_PurchaseHoldInvoice

            Obj_BR_PurchaseHoldInvoice.ID = holdID
            Obj_BR_PurchaseHoldInvoice.HoldStatus = False


            Obj_BR_PurchaseHoldInvoice.Total = -1
            Obj_BR_PurchaseHoldInvoice.StoreID = -1
            Obj_BR_PurchaseHoldInvoice.SupplierID = -1

            Obj_DA_PurchaseHoldInvoice.Update(Obj_BR_PurchaseHoldInvoice)

            Obj_BR_PurchaseDetailsHold = New BR_PurchaseDetailsHold
            Obj_DA_PurchaseDetailsHold = New DA_PurchaseDetailsHold

            Obj_BR_PurchaseDetailsHold.SInvoiceID = holdID
            Obj_DA_PurchaseDetailsHold.Delete(Obj_BR_PurchaseDetailsHold)
            holdID = "-1"

        End If
        ErrorControls.Clear()
        Me.gv_data.Refresh()


    End Sub
    ''' <summary>
    ''' Shows whatever DA_MasterPurchase.GetMaxID returns as the supplier invoice number label.
    ''' </summary>
    Sub GetMaxID()
        Dim ObjDA_MasterPurchase As New DA_MasterPurchase
        Lbl_ٍSupplierInvoiceNo.Text = ObjDA_MasterPurchase.GetMaxID
    End Sub
    ''' <summary>
    ''' Loads the row for the login's point number, but binds it only after
    ''' StationBinding.EnsureBound accepts this station; otherwise the form is closed and the combo
    ''' stays unbound.
    ''' </summary>
    Sub FillPoints()
        Dim Obj_DA_Points As New DA_Points
        Dim Obj_BR_Points As New BR_Points
        Try
            Obj_BR_Points.ID = Frm_Login.PointNumber
            Dim Dt As DataTable = Obj_DA_Points.SelectByID(Obj_BR_Points)

            If Not PointOfSale_System.StationBinding.EnsureBound(Frm_Login.PointNumber, Me) Then
                Me.Close() : Exit Sub
            End If

            If Dt.Rows.Count > 0 Then
                Cmb_PointNo.ValueMember = "ID"
                Cmb_PointNo.DisplayMember = "ArName"
                Cmb_PointNo.DataSource = Dt
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "FillUsersGroup", ex)
        End Try
    End Sub
    Sub FillUsers()
        Dim Obj_DA_Users As New DA_Users
        Try
            ' Active users only; keep the current user selected.
            Dim dtUsers As DataTable = DA_Users.GetUsersIsActive
            If dtUsers.Rows.Count > 0 Then
                Cmb_Users.ValueMember = "ID"
                Cmb_Users.DisplayMember = "UserName"
                Cmb_Users.DataSource = dtUsers

                ' Filtering with Select("ID = " & id) first avoids assigning a SelectedValue that
                ' is not in the bound list, which would leave the selection unchanged. For
                ' example, a user with ID 5 is selected only if a row with ID 5 came back.
                If AppSession.UserID > 0 AndAlso dtUsers.Select("ID = " & AppSession.UserID).Length > 0 Then
                    Cmb_Users.SelectedValue = AppSession.UserID
                End If

            End If
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "FillUsers", ex)
        End Try

    End Sub

    Sub FillBranches()
        Dim Obj_DA_Branch As New DA_Branches
        Try
            ' The lambda defers the SelectAll query, so LookupCache decides whether to run it for
            ' the "Branches" key; 300 is passed as its third argument.
            Dim dtBranches As DataTable = LookupCache.GetTable("Branches", _
                Function() Obj_DA_Branch.SelectAll(), 300)

            If dtBranches.Rows.Count > 0 Then
                Cmb_Branch.ValueMember = "ID"
                Cmb_Branch.DisplayMember = "ArName"
                Cmb_Branch.DataSource = dtBranches
                AppSession.ApplyBranchScope(Cmb_Branch)
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "FillUsersGroup", ex)
        End Try
    End Sub
    Sub FillWarehouses()
        Dim Obj_DA_Warehouse As New DA_Store
        Try
            ' The store list is fetched the same way as branches, under the "Stores" cache key.
            Dim dtStores As DataTable = LookupCache.GetTable("Stores", _
                Function() Obj_DA_Warehouse.SelectAll(), 300)

            If dtStores.Rows.Count > 0 Then
                Cmb_Warehouse.ValueMember = "ID"
                Cmb_Warehouse.DisplayMember = "StoreName"
                Cmb_Warehouse.DataSource = dtStores
                AppSession.ApplyStoreScope(Cmb_Warehouse)
                ' Keep only the stores of the operator's current branch.
                Dim defBranch As Integer = Frm_Login.BranchNumber
                ' DataSource is read back from the combo rather than reusing dtStores, so the
                ' filter acts on whatever table the combo holds after ApplyStoreScope.
                Dim storesTable As DataTable = TryCast(Cmb_Warehouse.DataSource, DataTable)
                ' Filtering happens only if at least one store belongs to the login branch;
                ' otherwise the full list stays. The loop runs backward so RemoveAt never shifts
                ' rows not yet visited. For example, with BranchID values [1,2,1] and branch 1,
                ' row 1 is removed and two stores remain. A null BranchID becomes 0 through ToInt
                ' and is removed.
                If defBranch > 0 AndAlso storesTable IsNot Nothing AndAlso _
                   storesTable.Columns.Contains("BranchID") AndAlso _
                   storesTable.Select("BranchID = " & defBranch).Length > 0 Then
                    For wi As Integer = storesTable.Rows.Count - 1 To 0 Step -1
                        If PublicFunctions.ToInt(storesTable.Rows(wi)("BranchID"), 0) <> defBranch _
                            Then storesTable.Rows.RemoveAt(wi)
                    Next
                End If
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "FillUsersGroup", ex)
        End Try

    End Sub

    Private Sub AddDataToGrid(ByVal Barcode)
        Dim Dt_Search As New DataTable

    End Sub


    Private Sub Btn_AddSuppName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_AddSuppName.Click
        Dim Frm As New Frm_Suppliers
        ScreenChrome.ShowSubScreen(Frm, Me)
        FillSuppliers()
    End Sub

    ''' <summary>
    ''' Each digit button appends its digit only while txt_Calc is shorter than oklength. With a
    ''' limit of 8, a ninth digit after "12345678" is ignored.
    ''' </summary>
    Private Sub Btn_One_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_One.Click
        If txt_Calc.Text.Length < oklength Then
            txt_Calc.Text &= "1"
        End If
    End Sub

    Private Sub Btn_Two_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Two.Click
        If txt_Calc.Text.Length < oklength Then
            txt_Calc.Text &= "2"
        End If
    End Sub

    Private Sub Btn_Three_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Three.Click
        If txt_Calc.Text.Length < oklength Then
            txt_Calc.Text &= "3"
        End If
    End Sub

    Private Sub Btn_Four_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Four.Click
        If txt_Calc.Text.Length < oklength Then
            txt_Calc.Text &= "4"
        End If
    End Sub

    Private Sub Btn_Five_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Five.Click
        If txt_Calc.Text.Length < oklength Then
            txt_Calc.Text &= "5"
        End If
    End Sub

    Private Sub Btn_Six_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Six.Click
        If txt_Calc.Text.Length < oklength Then
            txt_Calc.Text &= "6"
        End If
    End Sub

    Private Sub Btn_Seven_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Seven.Click
        If txt_Calc.Text.Length < oklength Then
            txt_Calc.Text &= "7"
        End If
    End Sub

    Private Sub Btn_eight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_eight.Click
        If txt_Calc.Text.Length < oklength Then
            txt_Calc.Text &= "8"
        End If
    End Sub

    Private Sub Btn_nine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_nine.Click
        If txt_Calc.Text.Length < oklength Then
            txt_Calc.Text &= "9"
        End If
    End Sub

    Private Sub Btn_Zero_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Zero.Click
        If txt_Calc.Text.Length < oklength Then
            txt_Calc.Text &= "0"
        End If
    End Sub

    ''' <summary>
    ''' The empty check keeps Substring from being called with a length of -1.
    ''' </summary>
    Private Sub Btn_BackSpace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_BackSpace.Click
        If txt_Calc.Text.Length <> 0 Then
            txt_Calc.Text = txt_Calc.Text.Substring(0, txt_Calc.Text.Length - 1)
        End If
    End Sub

    ''' <summary>
    ''' An empty entry becomes "0.", and the Contains test then stops a second dot being added. So
    ''' "" gives "0.", "12" gives "12.", and "12.5" stays unchanged.
    ''' </summary>
    Private Sub Btn_Dot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Dot.Click
        If txt_Calc.Text.Length < oklength Then
            If txt_Calc.Text = "" Then txt_Calc.Text = "0."
            If Not txt_Calc.Text.Contains(".") Then
                txt_Calc.Text &= "."
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes the keypad value into the current row's column chosen by ColIndex: 6 quantity, 7
    ''' cost, 8 discount percent, 9 discount value, 12 sell price, 13 bonus. Column 10 takes no
    ''' value. Quantity and cost reject zero or empty input, because Val("") is 0, and the keypad
    ''' stays open. The currency and tax recalculation at the end runs even when the grid is empty.
    ''' </summary>
    Private Sub Btn_Done_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Done.Click
        ' Calculat
        If gv_data.Rows.Count > 0 Then
            ' select Value of Qty Or Price Or Note
            If (Val(txt_Calc.Text) = 0 And ColIndex = 6) Or (Val(txt_Calc.Text) = 0 And ColIndex = 7) Then
                ErrorControls.SetError(txt_Calc, MessageHandler.ResManager.GetString("PleaseEnterValueGraterThanZero"))
                Dim frm As New Frm_Message(MessageHandler.ResManager.GetString("PleaseEnterValueGraterThanZero"), MessageHandler.ResManager.GetString("ErrorInValue"), False, "", False)
                frm.ShowDialog()
                txt_Calc.Focus()
                Exit Sub
            Else
                If ColIndex = 6 Then
                    ' Rounding uses VarCurrencyDecimalDigit as set by CoinsDetails.
                    gv_data.CurrentRow.Cells("Col_Qty").Value = Math.Round(CDec(txt_Calc.Text), VarCurrencyDecimalDigit)
                ElseIf ColIndex = 7 Then
                    gv_data.CurrentRow.Cells("Col_ItemCost").Value = Math.Round(CDec(txt_Calc.Text), VarCurrencyDecimalDigit)
                ElseIf ColIndex = 8 Then
                    ' Setting a discount percent zeroes the discount value, and column 9 zeroes
                    ' the percent, so only one kind of discount is held at a time.
                    gv_data.CurrentRow.Cells("Col_DiscountPer").Value = Math.Round(CDec(If(txt_Calc.Text = "", "0", txt_Calc.Text)), VarCurrencyDecimalDigit)
                    gv_data.CurrentRow.Cells("Col_DiscountValue").Value = 0
                ElseIf ColIndex = 9 Then
                    ' This first pass rounds to 2 places and stores a Double through Val. For a
                    ' non-zero entry, the second pass below overwrites it with a Decimal rounded
                    ' to the currency's digits.
                    gv_data.CurrentRow.Cells("Col_DiscountValue").Value = Val(Math.Round(CDec(If(txt_Calc.Text = "", "0", txt_Calc.Text)), 2))
                    gv_data.CurrentRow.Cells("Col_DiscountPer").Value = 0
                ElseIf ColIndex = 10 Then
                ElseIf ColIndex = 12 Then
                    gv_data.CurrentRow.Cells("Col_SellPrice").Value = Math.Round(CDec(If(txt_Calc.Text = "", "0", txt_Calc.Text)), VarCurrencyDecimalDigit)
                ElseIf ColIndex = 13 Then
                    gv_data.CurrentRow.Cells("Col_Bouns").Value = Math.Round(CDec(If(txt_Calc.Text = "", "0", txt_Calc.Text)), VarCurrencyDecimalDigit)
                End If
            End If

            ' Non-zero entries are written again and the line total is recomputed. Zero entries
            ' for discount, sell price or bonus skip the total.
            If Val(txt_Calc.Text) <> 0 Then
                If ColIndex = 6 Then
                    gv_data.CurrentRow.Cells("Col_Qty").Value = Math.Round(CDec(txt_Calc.Text), VarCurrencyDecimalDigit)
                ElseIf ColIndex = 7 Then
                    gv_data.CurrentRow.Cells("Col_ItemCost").Value = Math.Round(CDec(txt_Calc.Text), VarCurrencyDecimalDigit)
                ElseIf ColIndex = 8 Then
                    gv_data.CurrentRow.Cells("Col_DiscountPer").Value = Math.Round(CDec(txt_Calc.Text), VarCurrencyDecimalDigit)
                ElseIf ColIndex = 9 Then
                    gv_data.CurrentRow.Cells("Col_DiscountValue").Value = Math.Round(CDec(txt_Calc.Text), VarCurrencyDecimalDigit)
                ElseIf ColIndex = 10 Then
                ElseIf ColIndex = 12 Then
                    gv_data.CurrentRow.Cells("Col_SellPrice").Value = Math.Round(CDec(txt_Calc.Text), VarCurrencyDecimalDigit)
                ElseIf ColIndex = 13 Then
                    gv_data.CurrentRow.Cells("Col_Bouns").Value = Math.Round(CDec(txt_Calc.Text), VarCurrencyDecimalDigit)
                End If

                ' The line total is quantity times cost, before discount and tax, and Val reads
                ' non-numeric text as 0. With quantity 3 and cost 2.5 entered at 2 decimal places,
                ' the total is 7.5.
                gv_data.CurrentRow.Cells("Col_Total").Value = Val(gv_data.CurrentRow.Cells("Col_Qty").Value) * Val(gv_data.CurrentRow.Cells("Col_ItemCost").Value)
                ErrorControls.Clear()
            End If
            txt_Calc.Text = ""
            Gb_Calc.Visible = False
        End If
        Txt_Barcode.Focus()
        ChangeValuesByCurrency()
        ClcTaxAndDiscountGv()
    End Sub
    ''' <summary>
    ''' Has no Handles clause, so it runs only if attached with AddHandler; it then recomputes
    ''' totals through SumTotal after any cell change.
    ''' </summary>
    Private Sub gv_data_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        SumTotal()
    End Sub

    ''' <summary>
    ''' KeyData must equal Enter exactly, so Shift+Enter or Ctrl+Enter do not submit the trimmed
    ''' barcode.
    ''' </summary>
    Private Sub Txt_Barcode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Txt_Barcode.KeyDown

        If (e.KeyData = Keys.Enter) Then
            FillData(Txt_Barcode.Text.Trim, False)
        End If
    End Sub

    ''' <summary>
    ''' Passes each keystroke to numeric_ with ValidType.Dob to filter what txt_Calc accepts.
    ''' </summary>
    Private Sub txt_Calc_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_Calc.KeyPress
        numeric_(txt_Calc, e, ValidType.Dob)
    End Sub

    Private Sub Cb_Discount_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If gv_data.Rows.Count > 0 Then
        End If
    End Sub

    ''' <summary>
    ''' Ctrl+A turns on multi-row selection and Delete hides the keypad. Any other key turns
    ''' multi-selection off, so it lasts only until the next keystroke. Like the CellValueChanged
    ''' handler, this runs only if attached with AddHandler.
    ''' </summary>
    Private Sub gv_data_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If (e.KeyData = (Keys.Control Or Keys.A)) Then
            gv_data.MultiSelect = True
        ElseIf (e.KeyData = Keys.Delete) Then
            Gb_Calc.Visible = False
        Else

            gv_data.MultiSelect = False
        End If
    End Sub


End Class
