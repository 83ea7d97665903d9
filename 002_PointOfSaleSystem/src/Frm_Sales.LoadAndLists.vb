' Runs the opening and reset logic of the sales screen, and handles clicks on the invoice grid and
' the on-screen number pad. On load, the form fixes its size to the primary screen's working area
' and requires a starting-cash dialog. It then binds the lookup combo boxes, resets the sale
' through IsClear and reads the program settings into PublicVariables. IsClear is the shared reset
' path: it empties the grid and totals, releases a held invoice that was not used and refreshes
' the customer display. Clicking column 5, 6 or 7 of gv_data opens Gb_Calc. Its digit buttons
' build a number in txt_Calc, and ColIndex records which column is being edited.
Imports SELNOLOR
Imports DA_POS
Imports System.Drawing.Printing
Imports Newtonsoft.Json
Imports System.Net.Http
Imports Newtonsoft.Json.Linq
Imports RestSharp
Imports QRCoder
Imports QRCodeEncoderLibrary
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Text
Imports System.Runtime.InteropServices

Partial Public Class Frm_Sales
    Inherits Frm_Design

    ''' <summary>
    ''' Walks the control tree depth-first, starting at parent or at the form itself, and attaches
    ''' translated tooltips by control name. Buttons and check boxes whose names are not listed get
    ''' no tooltip. Each call, including each recursive one, creates its own ToolTip with the same
    ''' delays.
    ''' </summary>
    Public Sub SetToolTipsRecursive(Optional parent As Control = Nothing)
        Dim toolTip1 As New ToolTip()

        ' Set initial delay (time before the tooltip appears)
        toolTip1.InitialDelay = 500 ' 500 milliseconds (0.5 seconds)

        ' Set reshow delay (time before the tooltip reappears when moving to a new control)
        toolTip1.ReshowDelay = 100 ' 100 milliseconds (0.1 seconds)

        ' Set auto-pop delay (time before the tooltip automatically disappears)
        toolTip1.AutoPopDelay = 5000 ' 5000 milliseconds (5 seconds)
        ' The default lets the first call omit the argument, while recursive calls pass the child
        ' container.
        If parent Is Nothing Then parent = Me
        For Each ctrl As Control In parent.Controls
            If TypeOf ctrl Is Button Then
                Dim btn As Button = CType(ctrl, Button)
                Select Case btn.Name
                    Case "Btn_Save"
                        ' The Arabic text is the key handed to UiText.T, which returns the string
                        ' actually shown.
                        toolTip1.SetToolTip(btn, UiText.T("اغلاق الفاتورة"))
                    Case "Btn_Payments"
                        toolTip1.SetToolTip(btn, UiText.T("المدفوعات"))
                    Case "Btn_SearchInvoice"
                        toolTip1.SetToolTip(btn, UiText.T("البحث عن فاتورة"))
                    Case "Btn_HoldInvoice"
                        toolTip1.SetToolTip(btn, UiText.T("الانتظار"))
                    Case "Btn_Opendrawer"
                        toolTip1.SetToolTip(btn, UiText.T("فتح الصندوق"))
                    Case "Button2"
                        toolTip1.SetToolTip(btn, UiText.T("اغلاق البرنامج"))
                    Case "Btn_Delete"
                        toolTip1.SetToolTip(btn, UiText.T("افراغ السلة"))
                    Case "Btn_addProducts"
                        toolTip1.SetToolTip(btn, UiText.T("البحث عن منتج"))
                    Case "Btn_CloseCash"
                        toolTip1.SetToolTip(btn, UiText.T("اغلاق الكاش"))
                    Case "Btn_Expense"
                        toolTip1.SetToolTip(btn, UiText.T("المصروفات"))
                End Select
            End If
            If TypeOf ctrl Is CheckBox Then
                Dim ch As CheckBox = CType(ctrl, CheckBox)
                Select Case ch.Name
                    Case "Cb_Discount"
                        toolTip1.SetToolTip(ch, UiText.T("الخصم"))
                End Select
            End If
            ' Controls lists only direct children, so recursion is what reaches buttons placed
            ' inside group boxes and panels.
            If ctrl.HasChildren Then
                SetToolTipsRecursive(ctrl)
            End If
        Next
    End Sub

    Private Sub Frm_Sales_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Centres the number pad inside GroupBox2 using integer division. For example, a client
        ' width of 400 and a pad width of 150 give Left = 125.
        Gb_Calc.Left = (GroupBox2.ClientSize.Width - Gb_Calc.Width) \ 2
        Gb_Calc.Top = (GroupBox2.ClientSize.Height - Gb_Calc.Height) \ 2
        Pnl_Items.AutoScroll = True
        lbl_UserName.Text = PublicVariables.GenUserName
        FillColor()
        ' This check runs before FillSetting reloads the settings further down in this handler.
        If DisplayActive = True Then
            Obj_Frm_CustomerDisplay.Show()
        End If
        ScreenPermissions() 'Prevent User To Open Screen  Unauthorized

        ' Setting the maximum and minimum to the same size keeps the user from resizing the form.
        Me.MaximumSize = Screen.PrimaryScreen.WorkingArea.Size
        Me.MinimumSize = Screen.PrimaryScreen.WorkingArea.Size

        ' The starting-cash dialog is modal. If it reports IsClosed, an admin just closes the
        ' sales form, while any other user restarts the application.
        Dim cashForm As New Frm_BeginCash() With {
            .IsSale = True
        }
        cashForm.ShowDialog()
        If cashForm.IsClosed Then
            If Frm_Login.ISAdmin Then
                Me.Close()
            Else
                Application.Restart()
            End If
        End If
        ' KeyPreview lets the form's key handlers see keystrokes before the focused control does.
        Me.KeyPreview = True
        Me.Location = New Point(0, 0)
        ' Get the working area of the primary screen
        Dim workingArea = Screen.PrimaryScreen.WorkingArea

        ' Set the form size to match the working area
        Me.Size = workingArea.Size
        ' The combo boxes are filled before IsClear because IsClear selects the first item of each
        ' one.
        FillPoints()
        FillCustomers()
        FillUsers()
        FillBranches()
        FillWarehouses()
        Fillcoins()

        IsClear()
        ' Sets the row height only for rows present at this point, right after IsClear.
        For i = 0 To gv_data.Rows.Count - 1
            Dim row As DataGridViewRow = gv_data.Rows(i)
            row.Height = 50
        Next
        CreatDynamicGroup()
        FillSetting()
        If PublicVariables.IsResturant = False Then
            ' For non-restaurant setups, the move button's handler is run programmatically,
            ' passing on the Load event's sender and arguments.
            btn_Move_Click(sender, e)
        End If
        SetToolTipsRecursive()
        ' When a cash printer is configured, print-after-save is forced on and locked. Otherwise
        ' it starts unchecked and stays editable.
        Cb_PrintAfterSave.Checked = (PublicVariables.IsCashPrinter)
        Cb_PrintAfterSave.Enabled = Not (PublicVariables.IsCashPrinter)
        ' The appointment buttons are shown only when the appointment settings table has at least
        ' one row.
        IsCheckAppointment = CheckAppointment()
        Btn_FolowAppointment.Visible = IsCheckAppointment
        Btn_Bookanappointment.Visible = IsCheckAppointment

        ' Or evaluates both flags. If either kitchen printing or distribution by group is on, the
        ' items area is widened and the group panel shortened.
        If PublicVariables.IsKitchenbySetting Or PublicVariables.IsDistrbuteOrderbyGroup Then
            GB_Items.Width = 760
            Pnl_GroupItems.Height = 200

        End If

        ' For Pnl_GroupItems

        With Pnl_GroupItems
            ' With TopDown flow and wrapping, group buttons fill a column and then start the next
            ' one. Horizontal scrolling is disabled so only the vertical bar is used.
            .AutoScroll = True
            .WrapContents = True
            .FlowDirection = FlowDirection.TopDown
            .HorizontalScroll.Enabled = False
            .VerticalScroll.Visible = True
        End With

        ' For Pnl_Items
        With Pnl_Items
            ' Item buttons flow left to right and wrap onto new rows, scrolling vertically.
            .AutoScroll = True
            .WrapContents = True
            .FlowDirection = FlowDirection.LeftToRight
            .HorizontalScroll.Enabled = False
            .VerticalScroll.Visible = True
        End With
    End Sub

    ''' <summary>
    ''' Returns True as soon as any appointment settings row exists. No field of that row is
    ''' examined.
    ''' </summary>
    Function CheckAppointment() As Boolean
        Dim DA As New DA_AppointmentSettings
        Dim DT As DataTable = DA.SelectAll()
        If DT.Rows.Count > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Loads settings record 1 and copies each value into PublicVariables, reading it by numeric
    ''' key through Selectby. The cash printer name and the copy count pass through CashierPrinter
    ''' before they are stored. Code that ran earlier in Load saw the values held before this
    ''' reload.
    ''' </summary>
    Sub FillSetting()
        Obj_DA_ProgramSettings = New DA_ProgramSettings
        Dim DT As DataTable = Obj_DA_ProgramSettings.SelectAll(1)
        PublicVariables.IsCashPrinter = PublicFunctions.Selectby(DT, 5)
        PublicVariables.CashPrinterName = CashierPrinter.Effective(PublicFunctions.Selectby(DT, 6))
        PublicVariables.A4Invoice = PublicFunctions.Selectby(DT, 15)
        PublicVariables.IsKitchenbySetting = PublicFunctions.Selectby(DT, 3)
        PublicVariables.KitchenPrinterName = PublicFunctions.Selectby(DT, 4)
        PublicVariables.IsDistrbuteOrderbyGroup = PublicFunctions.Selectby(DT, 1)
        PublicVariables.RoundQty = PublicFunctions.Selectby(DT, 7)
        PublicVariables.DisplayActive = PublicFunctions.Selectby(DT, 8)
        PublicVariables.DisplayX = PublicFunctions.Selectby(DT, 9)
        PublicVariables.DisplayY = PublicFunctions.Selectby(DT, 10)
        PublicVariables.SalesEnterActive = PublicFunctions.Selectby(DT, 13)
        PublicVariables.IsResturant = PublicFunctions.Selectby(DT, 11)

        PublicVariables.CountCopy = CashierPrinter.EffectiveCopies(PublicFunctions.Selectby(DT, 16))
        PublicVariables.DefaultTaxInclusive = PublicFunctions.Selectby(DT, 17)
    End Sub

    ''' <summary>
    ''' Resets the form to a new, empty sale. This covers payment and type flags, the next invoice
    ''' number, combo selections, totals, the grid, the held-invoice state and the customer display.
    ''' </summary>
    Sub IsClear()
        CustomerPayType = 1
        PosTypeID = 0
        PosVoID = 0
        CB_CheckAll.Checked = False
        PublicVariables.ISDelevery = False
        IsNotClear = False
        ' Shows the next invoice number, taken from the master invoice table.
        GetMaxID()
        Txt_Barcode.Select()
        Txt_Barcode.Focus()
        ' SafeUI.SelectFirst is applied to each lookup combo after binding, which is why the Fill
        ' methods must run before this reset.
        SafeUI.SelectFirst(Cmb_PointNo)
        SafeUI.SelectFirst(Cmb_Customers)
        SafeUI.SelectFirst(Cmb_Branch)
        SafeUI.SelectFirst(Cmb_Warehouse)
        SafeUI.SelectFirst(Cmb_CurrancyID)
        Txt_Barcode.Text = ""
        RB_SalesBills.Checked = True
        Lbl_ProductsNo.Text = 0
        Lbl_Discount.Text = 0
        Lbl_Tax.Text = 0
        Lbl_Total.Text = 0
        ' Count is read once when the loop starts, so removing row 0 that many times empties the
        ' grid. For example, 3 rows means three removals of index 0.
        For i = 0 To gv_data.Rows.Count - 1
            gv_data.Rows.RemoveAt(0)
        Next
        btn_DeleteInvoice.Visible = False
        Cb_Discount.Checked = False
        RB_SalesBack.Enabled = False

        ' Clicking the first group button reloads the item panel for the default group.
        If Pnl_GroupItems.Controls.Count > 0 Then
            Dim firstButton As Button = TryCast(Pnl_GroupItems.Controls(0), Button)
            If firstButton IsNot Nothing Then
                firstButton.PerformClick()
            End If
        End If

        PaymentType = 1
        lbl_Error.Text = ""
        TotalAndChangeVisible(False)
        ' A holdID of "-1" means no held invoice is loaded. If a held invoice was loaded but not
        ' used, its header is updated with status 0 and Total, StoreID and CustomerID set to -1.
        ' Its detail lines are then deleted and holdID is reset.
        If holdID <> "-1" Then
            If IsHoldUsed = False Then
                Obj_BR_HoldInvoice = New BR_HoldInvoice
                Obj_DA_HoldInvoice = New DA_HoldInvoice
                Obj_BR_HoldInvoice.ID = holdID
                Obj_BR_HoldInvoice.HoldStatus = 0
                Obj_BR_HoldInvoice.Total = -1
                Obj_BR_HoldInvoice.StoreID = -1
                Obj_BR_HoldInvoice.CustomerID = -1
                Obj_DA_HoldInvoice.Update(Obj_BR_HoldInvoice)

                Obj_BR_DetailsHold = New BR_DetailsHold
                Obj_DA_DetailsHold = New DA_DetailsHold
                Obj_BR_DetailsHold.SInvoiceID = holdID
                Obj_DA_DetailsHold.Delete(Obj_BR_DetailsHold)
                holdID = "-1"
            End If
        End If


        Btn_HoldInvoice.Enabled = True

        ErrorControls.Clear()

        gv_data.Refresh()
        Btn_AlrmMsg.Visible = False
        lbl_AlarmMsg.Visible = False
        RowIndex = 0
        ' If any held invoices with status 1 exist, the hold button turns red. It turns blue
        ' instead when the system colour is itself red, so the highlight still differs from the
        ' normal colour.
        Obj_DA_HoldInvoice = New DA_HoldInvoice
        Dim DT As DataTable = Obj_DA_HoldInvoice.SelectByStatus(1)
        If DT.Rows.Count > 0 Then
            Btn_HoldInvoice.BackColor = IIf(Color.Red.ToArgb() = Color.FromArgb(My.Settings("SystemColor").ToString).ToArgb(), Color.Blue, Color.Red)
        Else
            Btn_HoldInvoice.BackColor = Color.FromArgb(My.Settings("SystemColor").ToString)
        End If
        ' Sends the now-empty grid source and zero totals to the customer display. The grid's
        ' DataSource is assumed to be a DataTable.
        If DisplayActive = True Then

            Dim dt1 As DataTable = gv_data.DataSource
            Obj_Frm_CustomerDisplay.FillDataCustomerDisplay(dt1, 0, Lbl_ProductsNo.Text, Lbl_Discount.Text, Lbl_Tax.Text, Lbl_Total.Text)
        End If
    End Sub

    ''' <summary>
    ''' The invoice number label is filled straight from the data layer's maximum-ID query.
    ''' </summary>
    Sub GetMaxID()
        Dim objDA_MasterInvoice As New DA_MasterInvoice
        Lbl_InvoiceNo.Text = objDA_MasterInvoice.GetMaxID()
    End Sub

    ''' <summary>
    ''' Binds only the logged-in point. If StationBinding.EnsureBound returns False, the whole
    ''' application exits before anything is bound.
    ''' </summary>
    Sub FillPoints()
        Dim objDA_Points As New DA_Points
        Dim objBR_Points As New BR_Points
        Try
            objBR_Points.ID = Frm_Login.PointNumber
            Dim dt As DataTable = objDA_Points.SelectByID(objBR_Points)
            If Not StationBinding.EnsureBound(Frm_Login.PointNumber, Me) Then
                Application.Exit()
                Return
            End If
            If dt.Rows.Count > 0 Then
                Cmb_PointNo.ValueMember = "ID"
                Cmb_PointNo.DisplayMember = "ArName"
                Cmb_PointNo.DataSource = dt
            End If
            ' This runs whether or not rows were found, so the logged-in point is always requested
            ' as the selected value.
            Cmb_PointNo.SelectedValue = Frm_Login.PointNumber
        Catch ex As Exception
            PublicFunctions.Log_Error(Text, "FillUsersGroup", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Active customers are kept in Dt_Customers as well as being bound to the combo. Binding
    ''' happens only when rows exist, and errors are logged rather than thrown.
    ''' </summary>
    Sub FillCustomers()
        Try
            Dim DA As New DA_Customers
            Dt_Customers = DA.GetCustomerIsActive()
            If Dt_Customers.Rows.Count > 0 Then

                Cmb_Customers.ValueMember = "ID"
                Cmb_Customers.DisplayMember = "CustName"
                Cmb_Customers.DataSource = Dt_Customers
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error(Text, "FillCustomers", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Binds active users and then preselects the logged-in user's ID.
    ''' </summary>
    Sub FillUsers()
        Dim objDA_Users As New DA_Users
        Try
            Dim dt As DataTable = DA_Users.GetUsersIsActive
            If dt.Rows.Count > 0 Then
                Cmb_Users.ValueMember = "ID"
                Cmb_Users.DisplayMember = "UserName"
                Cmb_Users.DataSource = dt
            End If
            Cmb_Users.SelectedValue = Frm_Login.ID

        Catch ex As Exception
            PublicFunctions.Log_Error(Text, "FillUsers", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Branches, warehouses and currencies follow the same pattern. Binding happens only for a
    ''' non-empty table, so an empty result leaves the combo's earlier contents, and exceptions are
    ''' logged.
    ''' </summary>
    Sub FillBranches()
        Dim objDA_Branches As New DA_Branches
        Try
            Dim dt As DataTable = objDA_Branches.SelectAll()
            If dt.Rows.Count > 0 Then
                Cmb_Branch.ValueMember = "ID"
                Cmb_Branch.DisplayMember = "ArName"
                Cmb_Branch.DataSource = dt
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error(Text, "FillUsersGroup", ex)
        End Try
    End Sub

    Sub FillWarehouses()
        Dim objDA_Store As New DA_Store
        Try
            Dim dt As DataTable = objDA_Store.SelectAll()
            If dt.Rows.Count > 0 Then
                Cmb_Warehouse.ValueMember = "ID"
                Cmb_Warehouse.DisplayMember = "StoreName"
                Cmb_Warehouse.DataSource = dt
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error(Text, "FillUsersGroup", ex)
        End Try
    End Sub

    Sub Fillcoins()
        Dim objDA_Coins As New DA_Coins
        Try
            Dim dt As DataTable = objDA_Coins.SelectAll()
            If dt.Rows.Count > 0 Then
                Cmb_CurrancyID.ValueMember = "ID"
                Cmb_CurrancyID.DisplayMember = "ArEnCurrencyName"
                Cmb_CurrancyID.DataSource = dt
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error(Text, "Fillcoins", ex)
        End Try
    End Sub

    Private Sub AddDataToGrid(Bracode As Object)

        Dim dt As New DataTable

    End Sub

    ''' <summary>
    ''' The customer screen is shown first. Customers are then reloaded so that a customer just
    ''' added appears in the combo.
    ''' </summary>
    Private Sub Btn_AddCustName_Click(sender As Object, e As EventArgs) Handles Btn_AddCustName.Click
        Dim frmCustomer As New Frm_Customers
        ScreenChrome.ShowSubScreen(frmCustomer, Me)
        FillCustomers()
        Txt_Barcode.Focus()
    End Sub

    ''' <summary>
    ''' Column 0 deletes a line and column 1 toggles its check mark. Columns 5 and 6, or column 7 on
    ''' a checked row, open the number pad. All other columns just select the row. Every click
    ''' except on column 0 also shows the product's current stock.
    ''' </summary>
    Private Sub gv_data_CellClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles gv_data.CellClick
        ' Header rows and invalid clicks are filtered out here, so the code below assumes a real
        ' data row.
        If Not GridGuard.IsDataRow(sender, e) Then Return
        Try
            If e.RowIndex = -1 Then

            Else
                Select Case e.ColumnIndex
                    ' Deleting is blocked while IsNotClear is set. When AllowItemsPassword is on,
                    ' the keypad entry must equal ItemsPassword, otherwise the row is reselected
                    ' and nothing is deleted.
                    Case 0
                        If IsNotClear = True Then
                            Exit Sub
                        End If
                        If gv_data.Rows.Count > 0 Then
                            If CBool(DtPermissions.Rows(0)("AllowItemsPassword")) Then
                                Dim pass = New Frm_KeyPad With {.IsPass = True}
                                pass.ShowDialog()
                                If DtPermissions.Rows(0)("ItemsPassword") = pass.ReturnVlue Then

                                Else
                                    gv_data.SelectionMode = DataGridViewSelectionMode.FullRowSelect
                                    gv_data.Rows(gv_data.CurrentRow.Index).Selected = True
                                    Exit Sub
                                End If

                            Else

                                Dim pass As Boolean = True
                            End If

                            Obj_BR_DetailsInvoice = New BR_DetailsInvoice

                            ' Removes the stored detail line matching this invoice number and row
                            ' index, then removes the grid row.
                            Obj_BR_DetailsInvoice.SInvoiceID = Lbl_InvoiceNo.Text
                            Obj_BR_DetailsInvoice.IndexRow = Me.gv_data.Rows(e.RowIndex).Cells("Col_IndexRow").Value
                            Obj_DA_DetailsInvoice = New DA_DetailsInvoice
                            Obj_DA_DetailsInvoice.Delete(Obj_BR_DetailsInvoice)
                            gv_data.Rows.RemoveAt(e.RowIndex)
                            ' Renumbers Col_IndexRow from 1 so the indexes stay contiguous. For
                            ' example, deleting the second of three lines leaves values 1 and 2.
                            For i = 0 To gv_data.Rows.Count - 1
                                gv_data.Rows(i).Cells("Col_IndexRow").Value = i + 1
                            Next
                            SumTotal()
                            Txt_Barcode.Clear()
                            Txt_Barcode.Focus()

                            gv_data.SelectionMode = DataGridViewSelectionMode.FullRowSelect

                            If e.RowIndex > 0 Then
                                gv_data.Rows(gv_data.CurrentRow.Index).Selected = True
                            End If
                            If gv_data.Rows.Count > 0 Then
                                gv_data.Rows(0).Selected = True
                            End If
                        End If
                        ' Once the last line is gone, the whole sale is reset.
                        If gv_data.Rows.Count = 0 Then
                            IsClear()
                        End If
                        Gb_Calc.Visible = False
                        Exit Sub
                    Case 1
                        ' Column 1 only toggles the check mark and then falls through to the stock
                        ' lookup below.
                        If gv_data.Rows(e.RowIndex).Cells("Col_Check").Value = True Then
                            gv_data.Rows(e.RowIndex).Cells("Col_Check").Value = False
                        Else
                            gv_data.Rows(e.RowIndex).Cells("Col_Check").Value = True

                        End If
                End Select
                ' Looks the product up by the row's barcode and shows its current quantity in
                ' green. If the barcode is not found, the message is cleared.
                Dim BR_Products As New BR_Products
                BR_Products.ProductBarcode = gv_data.Rows(e.RowIndex).Cells("Col_Barcode").Value
                Dim DA_Products As New DA_Products
                Dim dt As DataTable = DA_Products.SelectByBarcodeNo(BR_Products)
                If dt.Rows.Count > 0 Then
                    lbl_Error.Visible = True
                    lbl_Error.ForeColor = Color.Green

                    lbl_Error.Text = MessageHandler.ResManager.GetString("BalanceCurrentQty") & " " & dt.Rows(0)("Qty")

                Else
                    lbl_Error.Text = ""
                End If
            End If
            ' Columns 5 and 6 open the number pad only for normal sales, not when returns are
            ' selected. Without ChangeSalePrice permission, column 5 is refused while column 6
            ' stays editable.
            If e.ColumnIndex = 5 Or e.ColumnIndex = 6 Then
                If RB_SalesBack.Checked = False Then

                    gv_data.SelectionMode = DataGridViewSelectionMode.CellSelect
                    gv_data.Rows(e.RowIndex).Cells(e.ColumnIndex).Selected = True
                    If Not CBool(DtPermissions.Rows(0)("ChangeSalePrice")) Then
                        If e.ColumnIndex = 5 Then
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
                ' Column 7 can be edited only on a checked row. An unchecked row gets an error
                ' mark on CB_CheckAll and a message box.
                If gv_data.Rows(e.RowIndex).Cells("Col_Check").Value = True Then
                    gv_data.SelectionMode = DataGridViewSelectionMode.CellSelect
                    gv_data.Rows(e.RowIndex).Cells(e.ColumnIndex).Selected = True
                    Gb_Calc.Visible = True
                    txt_Calc.Text = ""
                    txt_Calc.Focus()
                    ColIndex = e.ColumnIndex
                Else

                    ErrorControls.SetError(CB_CheckAll, MessageHandler.ResManager.GetString("PleaseSelectTheItemYouWantToReturn"))
                    Dim msg As New Frm_Message(MessageHandler.ResManager.GetString("PleaseSelectTheItemYouWantToReturn"), MessageHandler.ResManager.GetString("ErrorInItem"), False, "", False)
                    msg.ShowDialog()
                    Exit Sub

                End If


            Else

                ' Any other column closes the pad and selects the whole row. Focus goes back to
                ' the barcode box except after a check-mark click.
                Gb_Calc.Visible = False
                gv_data.SelectionMode = DataGridViewSelectionMode.FullRowSelect

                gv_data.Rows(e.RowIndex).Selected = True
                If e.ColumnIndex <> 1 Then
                    Txt_Barcode.Focus()
                End If
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error(Text, "gv_Data_CellClick", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Each digit button appends only while the text is shorter than oklength. For example, with
    ''' oklength 5, "1234" accepts one more digit but "12345" ignores further presses.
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
    ''' Drops the last character. An empty box is skipped because Substring would otherwise receive
    ''' a length of -1.
    ''' </summary>
    Private Sub Btn_BackSpace_Click(sender As Object, e As EventArgs) Handles Btn_BackSpace.Click
        If txt_Calc.Text.Length <> 0 Then
            txt_Calc.Text = txt_Calc.Text.Substring(0, txt_Calc.Text.Length - 1)
        End If
    End Sub

End Class
