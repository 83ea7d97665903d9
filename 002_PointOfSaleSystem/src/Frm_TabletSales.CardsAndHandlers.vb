' Builds the touch sales screen's group and product tiles from the database, and handles the
' form's payment, grid, customer and scrolling events. CreatDynamicGroup fills the group panel and
' then clicks the first group. That group's handler calls CreatDynamicItems, which rebuilds the
' product panel, and a product tile click passes its barcode to FillData. Each tile and its child
' labels carry the same Name (group ID or product barcode), so a click on any part of a tile
' reaches the same handler with the same key. Payment, return mode, discount spreading and
' customer lookup all work on the shared grid gv_data and the total labels, while the drag
' handlers share fields that turn a press-and-move into panel scrolling.
Imports System.Data.SqlClient
Imports System.Drawing.Drawing2D
Imports System.Runtime.Remoting.Messaging
Imports System.Text.RegularExpressions
Imports SELNOLOR
Imports DA_POS

Partial Public Class Frm_TabletSales
    Inherits Frm_Design

    ''' <summary>
    ''' Rebuilds the group panel from the active groups and then opens the first group, so product
    ''' tiles are already showing when the method returns.
    ''' </summary>
    Public Sub CreatDynamicGroup()
        Pnl_GroupItems.Controls.Clear()
        Dim DAGroup As New DA_GroupItems
        Dim dtGroup As DataTable = DAGroup.GetItemsGroupIsActive()
        Dim BTNGroup As Button
        Dim LBLGroup As Label
        If dtGroup.Rows.Count <> 0 Then
            For i As Integer = 0 To dtGroup.Rows.Count - 1
                BTNGroup = New Button()
                BTNGroup.Width = 80
                BTNGroup.Height = 90
                ' The group ID is stored as the control name, and Pnl_GroupItems_Click reads it
                ' back to know which group to load.
                BTNGroup.Name = dtGroup.Rows(i).Item("ID")
                BTNGroup.Cursor = Cursors.Hand
                BTNGroup.Font = New Drawing.Font("Time New Roman", 8, FontStyle.Regular)
                BTNGroup.FlatStyle = FlatStyle.Standard
                BTNGroup.FlatStyle = FlatStyle.Flat
                ' The setting holds an ARGB value stored as text, which is converted to an integer
                ' for Color.FromArgb.
                BTNGroup.ForeColor = Color.FromArgb(My.Settings("TextColor").ToString)
                BTNGroup.FlatAppearance.BorderSize = 0
                BTNGroup.TextAlign = ContentAlignment.BottomCenter
                BTNGroup.ImageAlign = ContentAlignment.TopCenter
                ' A database null is passed on as Nothing; when no image results, the stock group
                ' picture is used instead.
                BTNGroup.Image = StreamToImage(IIf(IsDBNull(dtGroup.Rows(i).Item("GroupImage")), Nothing, dtGroup.Rows(i).Item("GroupImage")), Text)
                If Not IsNothing(BTNGroup.Image) Then
                    ' Scales the stored picture to the full 80x90 tile.
                    BTNGroup.Image = BTNGroup.Image.GetThumbnailImage(80, 90, Nothing, Nothing)
                Else
                    BTNGroup.Image = My.Resources.Groups
                End If
                ' Runs after the font above is set, so the tile ends up with the font chosen in
                ' RoundButton.
                RoundButton(BTNGroup)
                LBLGroup = New Label()
                LBLGroup.Text = dtGroup.Rows(i).Item("ItemsGroupName")
                LBLGroup.TextAlign = ContentAlignment.MiddleCenter
                LBLGroup.Width = 80
                LBLGroup.Height = 20
                LBLGroup.FlatStyle = FlatStyle.Flat
                LBLGroup.AutoSize = False
                LBLGroup.BackColor = Color.FromArgb(My.Settings("SystemColor").ToString)
                LBLGroup.ForeColor = Color.FromArgb(My.Settings("TextColor").ToString)
                LBLGroup.Font = New Drawing.Font("Time New Roman", 8, FontStyle.Regular)

                ' The label sits inside the button and covers its lower strip, so it carries the
                ' same ID and click handler; a tap on the caption then opens the group just like a
                ' tap on the picture.
                LBLGroup.Name = dtGroup.Rows(i).Item("ID")
                LBLGroup.Location = New Point(1, 66)

                AddHandler BTNGroup.Click, AddressOf Pnl_GroupItems_Click
                BTNGroup.Controls.Add(LBLGroup)
                Pnl_GroupItems.Controls.Add(BTNGroup)
                AddHandler LBLGroup.Click, AddressOf Pnl_GroupItems_Click

            Next
        End If

        ' Open the first group if it exists
        If Pnl_GroupItems.Controls.Count > 0 Then
            ' The first control in the panel is the first group row, because each button is added
            ' in the order of the query result.
            Dim firstButton As Button = TryCast(Pnl_GroupItems.Controls(0), Button)
            If firstButton IsNot Nothing Then
                firstButton.PerformClick() ' Simulate a click on the first group
            End If
        End If
    End Sub

    ''' <summary>
    ''' Gives a tile a shaped clickable area and a common look. The figure starts with a 20x20 arc
    ''' at the top-left corner, runs along the top and down the right edge, and then adds an arc at
    ''' the bottom-left. CloseFigure joins the last point back to the start, and the Region built
    ''' from the enclosed area limits where the button paints and takes clicks. It also sets a fixed
    ''' font, which replaces any font the caller set earlier.
    ''' </summary>
    Private Sub RoundButton(ByVal btn As Button)
        btn.FlatStyle = FlatStyle.Flat
        btn.FlatAppearance.BorderSize = 0
        btn.Cursor = Cursors.Hand
        btn.Font = New Font("Century Gothic", 14)

        Dim CurvePath As New GraphicsPath
        CurvePath.StartFigure()
        CurvePath.AddArc(New Rectangle(0, 0, 20, 20), 180, 90)
        CurvePath.AddLine(10, 0, btn.Width - 20, 0)

        CurvePath.AddLine(btn.Width, 20, btn.Width, btn.Height - 10)   'Upper Right
        CurvePath.AddArc(New Rectangle(0, btn.Height - 20, 20, 20), 90, 90) 'Bottom Left
        CurvePath.CloseFigure()

        btn.Region = New Region(CurvePath)
    End Sub

    ' One tooltip serves every product tile and is released with the form.
    Private ReadOnly ItemsTileToolTip As New ToolTip()

    ''' <summary>
    ''' Disposes the shared tooltip together with the form.
    ''' </summary>
    Private Sub ItemsTileToolTip_Release(sender As Object, e As EventArgs) Handles Me.Disposed
        ItemsTileToolTip.Dispose()
    End Sub
    ''' <summary>
    ''' Replaces every product tile with the products of the given group. Old tiles are disposed
    ''' first, then one 110x140 tile is built per product row, each holding a name label and a price
    ''' label that share its barcode and click handler. Called from Pnl_GroupItems_Click and,
    ''' through PerformClick, from CreatDynamicGroup.
    ''' </summary>
    Public Sub CreatDynamicItems(ByVal GroupID As Object)
        ' Drops the tooltip's links to the old tiles before those tiles are disposed.
        ItemsTileToolTip.RemoveAll()
        ' Runs backwards because disposing a control also removes it from Pnl_Items.Controls;
        ' counting down keeps the remaining indexes valid.
        For idx As Integer = Pnl_Items.Controls.Count - 1 To 0 Step -1
            Dim oldTile As Control = Pnl_Items.Controls(idx)
            ' The image is read before Dispose so it can be released after its tile.
            Dim oldImage As Image = If(TypeOf oldTile Is Button, DirectCast(oldTile, Button).Image, Nothing)
            oldTile.Dispose()
            If oldImage IsNot Nothing Then oldImage.Dispose()
        Next
        Pnl_Items.Controls.Clear()
        Dim BRProduct As New BR_Products
        Dim DAProduct As New DA_Products
        BRProduct.ProductsGroup = GroupID
        Dim dtProducts As DataTable = DAProduct.GetProductsByProductsGroup(BRProduct)
        Dim Lbl_name As Label
        Dim LBL_Price As Label
        Dim BTNProducts As Button
        If dtProducts.Rows.Count <> 0 Then
            For i As Integer = 0 To dtProducts.Rows.Count - 1
                BTNProducts = New Button()
                BTNProducts.Width = 110
                BTNProducts.Height = 140
                ' The barcode is the tile's key; Pnl_Items_Click passes it to FillData.
                BTNProducts.Name = dtProducts.Rows(i).Item("ProductBarcode")
                BTNProducts.Cursor = Cursors.Hand
                BTNProducts.Font = New Drawing.Font("Time New Roman", 8, FontStyle.Regular)
                BTNProducts.FlatStyle = FlatStyle.Standard
                BTNProducts.FlatStyle = FlatStyle.Flat
                BTNProducts.FlatAppearance.BorderSize = 0
                BTNProducts.TextAlign = ContentAlignment.BottomCenter
                BTNProducts.ImageAlign = ContentAlignment.TopCenter
                BTNProducts.Image = StreamToImage(IIf(IsDBNull(dtProducts.Rows(i).Item("Items")), Nothing, dtProducts.Rows(i).Item("Items")), Text)
                ' Add a ToolTip to display the full text
                Dim toolTip As ToolTip = ItemsTileToolTip

                ' The full product name goes into the tooltip because the 20-pixel name label can
                ' cut long names short.
                toolTip.SetToolTip(BTNProducts, dtProducts.Rows(i).Item("ProductName"))
                If Not IsNothing(BTNProducts.Image) Then
                    ' Thumbnail size 107x100 leaves the lower part of the 140-pixel tile for the
                    ' name label placed at y=103.
                    BTNProducts.Image = BTNProducts.Image.GetThumbnailImage(107, 100, Nothing, Nothing)
                Else
                    BTNProducts.Image = My.Resources.items
                End If
                AddHandler BTNProducts.Click, AddressOf Pnl_Items_Click
                Lbl_name = New Label()
                Lbl_name.Text = dtProducts.Rows(i).Item("ProductName")
                BTNProducts.ForeColor = Color.Black
                BTNProducts.TextAlign = ContentAlignment.TopRight
                Lbl_name.TextAlign = ContentAlignment.MiddleCenter
                Lbl_name.Width = 110
                Lbl_name.Height = 20
                Lbl_name.Font = New Drawing.Font("Time New Roman", 8, FontStyle.Regular)
                Lbl_name.FlatStyle = FlatStyle.Flat
                Lbl_name.AutoSize = False
                ' Overrides the width and height set above, so the label ends up 100x30.
                Lbl_name.Size = New Point(100, 30)
                Lbl_name.Name = dtProducts.Rows(i).Item("ProductBarcode")
                BTNProducts.BackgroundImageLayout = ImageLayout.Stretch
                RoundButton(BTNProducts)
                Pnl_Items.Controls.Add(BTNProducts)
                Lbl_name.Location = New Point(1, 103)
                AddHandler Lbl_name.Click, AddressOf Pnl_Items_Click

                LBL_Price = New Label()
                LBL_Price.Width = 100
                ' The price is shown followed by two spaces and the currency mark, for example a
                ' SellPrice of 2.5 gives "2.5  (JD)".
                LBL_Price.Text = dtProducts.Rows(i).Item("SellPrice") & "  " & "(" & "JD" & ")"
                LBL_Price.Font = New Font("Time New Roman", 12, FontStyle.Bold)
                LBL_Price.ForeColor = Color.Black
                ' The price label sits at the tile's top-left corner, above the picture.
                LBL_Price.Location = New Point(0, 0)
                LBL_Price.TextAlign = ContentAlignment.MiddleCenter
                LBL_Price.FlatStyle = FlatStyle.Flat
                LBL_Price.BackColor = Color.FromArgb(My.Settings("SystemColor").ToString)
                LBL_Price.ForeColor = Color.FromArgb(My.Settings("TextColor").ToString)
                LBL_Price.Name = dtProducts.Rows(i).Item("ProductBarcode")
                AddHandler LBL_Price.Click, AddressOf Pnl_Items_Click
                BTNProducts.Controls.Add(Lbl_name)
                BTNProducts.Controls.Add(LBL_Price)

            Next
            ' Focus goes to the panel only when at least one product was loaded.
            Pnl_Items.Focus()
        End If

    End Sub

    ''' <summary>
    ''' The sender may be the tile or one of its labels. Either way it is marked red and its Name,
    ''' the product barcode, is passed to FillData.
    ''' </summary>
    Private Sub Pnl_Items_Click(sender As Object, e As EventArgs)
        Dim Obj As Object = New Object()
        Obj = sender
        Obj.ForeColor = Color.Red
        FillData(Obj.Name, False)
    End Sub
    Private Sub Pnl_GroupItems_Click(sender As Object, e As EventArgs)
        Dim Obj As Object = New Object()
        Obj = sender
        ' Name holds the group ID as text and is compared with zero through late binding, so only
        ' names that read as a positive number load products.
        If Obj.Name > 0 Then
            CreatDynamicItems(Obj.Name)
            Txt_Barcode.Focus()
        End If

    End Sub
    ''' <summary>
    ''' Copied from the payment form after each payment dialog closes.
    ''' </summary>
    Public Property ISChecedCredit As Boolean
    ''' <summary>
    ''' Runs the payment flow only when the total reads as a positive number; Val gives 0 for empty
    ''' or non-numeric text, so nothing opens then.
    ''' </summary>
    Private Sub Btn_Payments_Click(sender As Object, e As EventArgs) Handles Btn_Payments.Click

        If Val(Lbl_Total.Text) > 0 Then
            Dim FRM As New Frm_Payment
            FRM.CustomerID = Cmb_Customers.SelectedValue
            FRM.TotalPayment = Lbl_Total.Text
            FRM.ShowDialog()
            ' These values are read back whether or not the dialog ended with OK, so cancelling
            ' still updates the total and change labels.
            PaymentType = FRM.PaymentType
            lbl_ValTotal.Text = Val(FRM.Total).ToString("0.00")
            lbl_ValChange.Text = Val(FRM.Change).ToString("0.00")

            ISChecedCredit = FRM.ISChecedCredit
            ' Payment type 4 is the only case that keeps the cash, credit and visa split; any
            ' other type clears all three to zero.
            If PaymentType = 4 Then
                Valcash = FRM.Valcash
                Valcredit = FRM.Valcredit
                Valvisa = FRM.Valvisa
            Else
                Valcash = 0
                Valcredit = 0
                Valvisa = 0
            End If

            If FRM.DialogResult = Windows.Forms.DialogResult.OK Then

                ' The delivery dispatch row is written before SaveInvoice, using the invoice
                ' number, address and phone currently on screen.
                If FRM.ISDelivery Then
                    Dim objData As New ClsDelivery

                    objData.InsertDriverDispatch(Lbl_InvoiceNo.Text, lbl_adress.Text, lbl_Phone.Text, Now, CStr(Now.ToLocalTime), 0, 0, "", Lbl_Total.Text, Cmb_Customers.SelectedValue, Cmb_Customers.Text)

                End If
                SaveInvoice()

                ' The total and change labels are shown only after a confirmed and saved payment.
                TotalAndChangeVisible(True)
            End If

        End If
        Txt_Barcode.Focus()


    End Sub
    ''' <summary>
    ''' Shows or hides the total and change captions and values as one group.
    ''' </summary>
    Public Sub TotalAndChangeVisible(ByVal IsVisible As Boolean)
        If IsVisible = True Then
            lbl_TxtTotal.Visible = True
            lbl_ValTotal.Visible = True
            lbl_TxtChange.Visible = True
            lbl_ValChange.Visible = True
        Else
            lbl_TxtTotal.Visible = False
            lbl_ValTotal.Visible = False
            lbl_TxtChange.Visible = False
            lbl_ValChange.Visible = False

        End If
    End Sub
    ''' <summary>
    ''' Return mode shows the check and return-quantity columns, hides the item column and delete
    ''' button, and locks the discount, customer and hold controls. Normal mode reverses each of
    ''' these changes.
    ''' </summary>
    Private Sub RB_SalesBack_CheckedChanged(sender As Object, e As EventArgs) Handles RB_SalesBack.CheckedChanged
        If RB_SalesBack.Checked Then
            gv_data.Columns("Col_Check").Visible = True
            gv_data.Columns("Col_Item").Visible = False
            gv_data.Columns("Col_ReurnQty").Visible = True
            CB_CheckAll.Visible = True
            Btn_Delete.Visible = False
            Cb_Discount.Enabled = False
            Cmb_Customers.Enabled = False
            Btn_HoldInvoice.Enabled = False
            For i As Integer = 0 To gv_data.Rows.Count - 1
                ' Each row's return quantity starts at the full sold quantity, so a whole line is
                ' returned unless the user lowers it.
                gv_data.Rows(i).Cells("Col_ReurnQty").Value = gv_data.Rows(i).Cells("Col_Qty").Value
            Next
        Else
            gv_data.Columns("Col_Check").Visible = False
            gv_data.Columns("Col_Item").Visible = True
            gv_data.Columns("Col_ReurnQty").Visible = False
            CB_CheckAll.Visible = False
            Btn_Delete.Visible = True
            Cb_Discount.Enabled = True
            Cmb_Customers.Enabled = True
            Btn_HoldInvoice.Enabled = True
        End If
        Txt_Barcode.Focus()
    End Sub

    Private Sub CB_CheckAll_CheckedChanged(sender As Object, e As EventArgs) Handles CB_CheckAll.CheckedChanged
        ' Sets or clears the check cell of every grid row to match the check-all box.
        If CB_CheckAll.Checked Then
            For i As Integer = 0 To gv_data.Rows.Count - 1
                gv_data.Rows(i).Cells("Col_Check").Value = True
            Next
        Else
            For i As Integer = 0 To gv_data.Rows.Count - 1
                gv_data.Rows(i).Cells("Col_Check").Value = False
            Next
        End If
    End Sub

    Private Sub btn_Move_Click(sender As Object, e As EventArgs) Handles btn_Move.Click
        ' The button's own text records whether the item panel is open: "<<" hides it and switches
        ' to ">>", and the reverse shows it.
        If btn_Move.Text = "<<" Then
            btn_Move.Text = ">>"
            GB_Items.Visible = False
        Else
            btn_Move.Text = "<<"
            GB_Items.Visible = True
        End If
        Txt_Barcode.Focus()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Admins return to the caller by closing the form; other users restart the whole
        ' application.
        If Frm_Login.ISAdmin Then
            Me.Close()
        Else
            Application.Restart()
        End If
    End Sub

    Private Sub RB_SalesBills_CheckedChanged(sender As Object, e As EventArgs) Handles RB_SalesBills.CheckedChanged
        Txt_Barcode.Focus()
    End Sub

    Private Sub Cb_PrintAfterSave_CheckedChanged(sender As Object, e As EventArgs) Handles Cb_PrintAfterSave.CheckedChanged
        Txt_Barcode.Focus()
    End Sub

    Private Sub Cmb_CurrancyID_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cmb_CurrancyID.SelectedIndexChanged
        Try
            ' Any exception from recalculating coins or totals is caught and ignored, leaving the
            ' previous values on screen.
            CoinsDetails()
            SumTotal()
        Catch ex As Exception
        End Try

    End Sub

    Private Sub Lbl_Discount_TextChanged(sender As Object, e As EventArgs) Handles Lbl_Discount.TextChanged
        CalcDiscountGrid()
    End Sub

    ''' <summary>
    ''' Spreads the invoice discount over the grid rows in proportion to each row's total. The ratio
    ''' divides the discount by the total plus the discount, so it reads Lbl_Total as the amount
    ''' after discount. For example, discount 10 and total 90 give a ratio of 0.1, so a row total of
    ''' 50 gets a discount value of 5 and a percent cell of 0.05. Both labels must hold numeric
    ''' text, because CDbl throws otherwise. A discount of zero or less leaves the rows unchanged.
    ''' </summary>
    Public Sub CalcDiscountGrid()
        If CDbl(Lbl_Discount.Text) > 0 Then
            For i As Integer = 0 To gv_data.Rows.Count - 1
                gv_data.Rows(i).Cells("Col_DisVal").Value = (CDbl(Lbl_Discount.Text) / (CDbl(Lbl_Total.Text) + CDbl(Lbl_Discount.Text))) * gv_data.Rows(i).Cells("Col_Total").Value
                gv_data.Rows(i).Cells("Col_DiscountPer").Value = gv_data.Rows(i).Cells("Col_DisVal").Value / 100
            Next
        End If
    End Sub

    Private Sub Btn_AlrmMsg_MouseHover(sender As Object, e As EventArgs) Handles Btn_AlrmMsg.MouseHover
        lbl_AlarmMsg.Visible = True
        ' Shows the minimum-quantity warning in the current language; the Arabic text passes
        ' through UiText.T.
        If LanguageID = Languages.Arabic Then
            lbl_AlarmMsg.Text = ""
            lbl_AlarmMsg.Text = UiText.T("تنبيه : لقد وصلت هذه المادة الى الحد الادني للطلب")
        ElseIf LanguageID = Languages.English Then
            lbl_AlarmMsg.Text = ""
            lbl_AlarmMsg.Text = "Warn:You Have reach The Minimum Quantity For This Item"
        End If
    End Sub

    Private Sub Btn_AlrmMsg_MouseLeave(sender As Object, e As EventArgs) Handles Btn_AlrmMsg.MouseLeave
        lbl_AlarmMsg.Visible = False
    End Sub

    Private Sub Btn_Settings_Click(sender As Object, e As EventArgs) Handles Btn_Settings.Click
        Dim FRM As New Frm_SaleSettings
        FRM.ShowDialog()

    End Sub

    ''' <summary>
    ''' Each click on the panel's own surface shifts its scroll position by 50 on both axes; clicks
    ''' on a tile are raised on the tile instead.
    ''' </summary>
    Private Sub Pnl_Items_MouseClick(sender As Object, e As MouseEventArgs) Handles Pnl_Items.MouseClick
        Dim scrollPoint As Point = Pnl_Items.AutoScrollPosition
        scrollPoint.X += 50 ' Increase the horizontal scroll position
        scrollPoint.Y += 50 ' Increase the vertical scroll position
        Pnl_Items.AutoScrollPosition = scrollPoint
    End Sub

    Private Sub txt_Calc_KeyDown(sender As Object, e As KeyEventArgs) Handles txt_Calc.KeyDown
        ' Pressing Enter in the calculator box acts like pressing Done.
        If e.KeyData = Keys.Enter Then
            Btn_Done_Click(sender, e)
        End If
    End Sub

    Private Sub Btn_Delivery_Click(sender As Object, e As EventArgs) Handles Btn_Delivery.Click
        Dim FRM As New Frm_Dispatch
        FRM.ShowDialog()


    End Sub

    Private Sub Cmb_Customers_SelectedValueChanged(sender As Object, e As EventArgs) Handles Cmb_Customers.SelectedValueChanged
        lbl_adress.Text = ""
        lbl_Phone.Text = ""
        ' Address and phone are cleared first, so they stay empty when nothing is selected, when
        ' the ID is not found, or when the customer has ID 1.
        If Not IsNothing(Cmb_Customers.SelectedValue) Then
            If Dt_Customers.Rows.Count > 0 Then
                Dim drs() As DataRow
                ' SelectedValue is joined into the filter without quotes, so it must be a numeric
                ' ID.
                drs = Dt_Customers.Select("ID=" & Cmb_Customers.SelectedValue)
                If drs.Length > 0 Then
                    If drs(0).Item("ID") <> 1 Then
                        lbl_adress.Text = drs(0).Item("address1").ToString()
                        lbl_Phone.Text = drs(0).Item("phone1").ToString()
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub Cmb_Customers_KeyDown(sender As Object, e As KeyEventArgs) Handles Cmb_Customers.KeyDown
        If e.KeyData = Keys.Enter Then
            ' Enter with no selected customer treats the typed text first as a phone number and
            ' then as a customer name. If neither matches, it opens the customer screen prefilled
            ' with that text and then reloads the list.
            If IsNothing(Cmb_Customers.SelectedValue) Then
                Dim drs() As DataRow
                ' Single quotes are doubled so the typed text stays a single literal inside the
                ' DataTable.Select filter.
                drs = Dt_Customers.Select("Phone1='" & Cmb_Customers.Text.Replace("'", "''") & "'")
                If drs.Length > 0 Then
                    Cmb_Customers.SelectedValue = drs(0).Item("ID")

                Else

                    drs = Dt_Customers.Select("CustName='" & Cmb_Customers.Text.Replace("'", "''") & "'")
                    If drs.Length > 0 Then
                        Cmb_Customers.SelectedValue = drs(0).Item("ID")

                    Else
                        Dim Frm As New Frm_Customers
                        Frm.Txt_CustName.Text = Cmb_Customers.Text
                        Frm.IsSales = True
                        ScreenChrome.ShowSubScreen(Frm, Me)
                        ' Reloads the customer list so a customer added on the customer screen can
                        ' be chosen.
                        FillCustomers()
                        Txt_Barcode.Focus()

                    End If
                End If

            End If
        End If
    End Sub

    Private Sub CrystalReportViewer1_Load(sender As Object, e As EventArgs)

    End Sub

    Private Sub Btn_addProducts_Click(sender As Object, e As EventArgs) Handles Btn_addProducts.Click

    End Sub

    Private Sub Btn_Youtube_Click(sender As Object, e As EventArgs) Handles Btn_Youtube.Click
        Dim Videourl As String
        Videourl = "https://www.youtube.com"
        Try
            ' Opens the fixed web address with the shell's default handler; any failure is shown
            ' to the user with its message.
            System.Diagnostics.Process.Start(Videourl)
        Catch ex As Exception
            MessageBox.Show("Unable to open the link. " & ex.Message)
        End Try
    End Sub

    Private Sub TV_Data_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles TV_Data.AfterSelect
        Try
            ' Only top-level nodes hold an appointment; their Tag is the appointment ID.
            If TV_Data.SelectedNode.Level = 0 Then
                Dim BRAppointment As New BR_Appointment
                Dim DAAppointment As New DA_Appointment
                BRAppointment.ID = TV_Data.SelectedNode.Tag
                Dim dsBooking As DataSet = DAAppointment.FillAppointmentMasterDetails(BRAppointment)
                If Not IsNothing(dsBooking) Then
                    If dsBooking.Tables(0).Rows.Count > 0 Then
                        ' The first table is the appointment header, which supplies the customer,
                        ' and the second table holds its lines, which replace the grid's data
                        ' source.
                        Cmb_Customers.SelectedValue = dsBooking.Tables(0).Rows(0).Item("CustomerID")
                    End If

                    gv_data.DataSource = dsBooking.Tables(1)
                    If gv_data.Rows.Count > 0 Then
                        Btn_HoldInvoice.Visible = True
                    End If
                    ' Stored so that UpdateStatus can later act on this appointment.
                    AppointmentID = TV_Data.SelectedNode.Tag
                End If
            End If

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Sends the last selected appointment to Da.Cancel with status 1; any error is ignored.
    ''' </summary>
    Public Sub UpdateStatus()
        Dim Br As New BR_Appointment
        Dim Da As New DA_Appointment
        Try
            Br.ID = AppointmentID
            Br.TheStatus = 1
            Da.Cancel(Br)

        Catch ex As Exception

        End Try
    End Sub

    Private Sub Pnl_Items_MouseDown(sender As Object, e As MouseEventArgs) Handles Pnl_Items.MouseDown
        StartDragging(e)
    End Sub

    Private Sub Pnl_Items_MouseMove(sender As Object, e As MouseEventArgs) Handles Pnl_Items.MouseMove
        PerformDragging(e)
    End Sub

    Private Sub Pnl_Items_MouseUp(sender As Object, e As MouseEventArgs) Handles Pnl_Items.MouseUp
        StopDragging(e)
    End Sub

    ''' <summary>
    ''' Only the left button starts a drag. It records the press point, the current scroll position
    ''' and a time stamp for PerformDragging.
    ''' </summary>
    Private Sub StartDragging(e As MouseEventArgs)
        If e.Button = MouseButtons.Left Then
            isDragging = True
            startDragPoint = e.Location
            scrollStartPoint = Pnl_Items.AutoScrollPosition
            lastDragUpdateTime = DateTime.Now
        End If
    End Sub

    Private Sub PerformDragging(e As MouseEventArgs)
        If isDragging Then
            ' Skips moves that come within 16 ms of the last update, which limits scrolling to
            ' about 60 updates a second.
            If (DateTime.Now - lastDragUpdateTime).TotalMilliseconds < 16 Then
                Return
            End If
            lastDragUpdateTime = DateTime.Now

            Dim deltaX As Integer = e.Location.X - startDragPoint.X
            Dim deltaY As Integer = e.Location.Y - startDragPoint.Y
            ' AutoScrollPosition reads back as negative offsets but is set with positive ones, so
            ' the start value is negated. For example, a start of -200 with the pointer moved 30
            ' pixels left (deltaX -30) gives 230, and the content follows the pointer.
            Dim newScrollPosition As New Point(-scrollStartPoint.X - deltaX, -scrollStartPoint.Y - deltaY)

            If Pnl_Items.AutoScrollPosition <> newScrollPosition Then
                Pnl_Items.AutoScrollPosition = newScrollPosition
            End If
        End If
    End Sub

    ''' <summary>
    ''' Releasing the left button ends the drag; other buttons leave it running.
    ''' </summary>
    Private Sub StopDragging(e As MouseEventArgs)
        If e.Button = MouseButtons.Left Then
            isDragging = False
        End If
    End Sub

    ''' <summary>
    ''' Lets a control inside the panel drive the same drag state as the panel itself.
    ''' </summary>
    Private Sub ChildControl_MouseDown(sender As Object, e As MouseEventArgs)
        StartDragging(e)
    End Sub

    Private Sub ChildControl_MouseMove(sender As Object, e As MouseEventArgs)
        PerformDragging(e)
    End Sub

    Private Sub ChildControl_MouseUp(sender As Object, e As MouseEventArgs)
        StopDragging(e)
    End Sub
End Class
