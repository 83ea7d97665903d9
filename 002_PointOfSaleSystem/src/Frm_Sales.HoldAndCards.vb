' Handles the sales form's actions for holding invoices, deleting invoices, the touch menu and
' payment. Holding either stores the grid rows through a hold dialog, or writes the edited rows
' back to a held invoice that was reloaded earlier (holdID not "-1"); a setting read at the start
' picks which of two hold dialogs is used. Group buttons are built from the active groups, and a
' click on one loads product buttons for that group. The product pictures are decoded on a worker
' thread into a cache keyed by barcode and then assigned on the UI thread. A product click
' highlights one button at a time and passes its barcode to FillData, and the payment button
' copies the dialog's results into form fields before saving the invoice.
Imports SELNOLOR
Imports DA_POS
Imports System.Resources
Imports System.Threading
Imports System.Transactions
Imports System.Drawing.Drawing2D

Partial Public Class Frm_Sales
    Inherits Frm_Design

    ''' <summary>
    ''' With rows in the grid this saves them; with an empty grid it opens the picker to reload a
    ''' held invoice. holdID is the only state linking the two paths: "-1" means the grid holds a
    ''' new sale, and any other value is the reloaded hold that the next press overwrites.
    ''' </summary>
    Private Sub Btn_HoldInvoice_Click(sender As Object, e As EventArgs) Handles Btn_HoldInvoice.Click
        Dim obj_BR_HoldInvoice As New BR_HoldInvoice
        Dim obj_DA_HoldInvoice As New DA_HoldInvoice
        ' The total and change from the last payment are hidden as soon as a hold starts.
        TotalAndChangeVisible(False)
        Dim dt As DataTable
        Dim objDA_Settings As New DA_ProgramSettings
        Dim dtSetting = objDA_Settings.SelectAll(1)
        ' A DBNull setting counts as 0 and selects Frm_HoldInvoice; every non-zero value takes
        ' Case Else with Frm_HoldInvoiceRestaurants. Apart from the dialog type, both branches run
        ' the same steps.
        Select Case IIf(IsDBNull(PublicFunctions.Selectby(dtSetting, ProgramSettings.ReceivedInInvoice)), 0, PublicFunctions.Selectby(dtSetting, ProgramSettings.ReceivedInInvoice))
            Case 0
                If gv_data.Rows.Count > 0 Then
                    Dim FrmHoldInvoice As New Frm_HoldInvoice
                    If holdID <> "-1" Then

                        gv_data.Refresh()
                        gv_data.RefreshEdit()
                        Dim dtnew As DataTable = TryCast(gv_data.DataSource, DataTable)
                        ' AcceptChanges marks every row Unchanged and removes rows in the Deleted
                        ' state, so UpdateHoldDetails receives only the rows still present in the
                        ' table.
                        dtnew.AcceptChanges()
                        ' The hold header keeps its existing ID and is stored with HoldStatus True
                        ' and the current total, warehouse and customer, before UpdateHoldDetails
                        ' writes the detail rows.
                        obj_BR_HoldInvoice.ID = holdID
                        obj_BR_HoldInvoice.HoldStatus = True

                        obj_BR_HoldInvoice.Total = Lbl_Total.Text
                        obj_BR_HoldInvoice.StoreID = Cmb_Warehouse.SelectedValue
                        obj_BR_HoldInvoice.CustomerID = Cmb_Customers.SelectedValue
                        obj_DA_HoldInvoice.Update(obj_BR_HoldInvoice)


                        UpdateHoldDetails(holdID, dtnew)
                        ' IsHoldUsed is True only for the duration of this IsClear call and is
                        ' reset right after it.
                        IsHoldUsed = True
                        IsClear()
                        IsHoldUsed = False

                        ' Going back to "-1" makes the next press with rows open the hold dialog
                        ' instead of updating this hold. Exit Sub skips the focus call at the end
                        ' of the Case, which has already been done.
                        holdID = "-1"
                        Txt_Barcode.Focus()

                        Exit Sub
                    Else
                        ' IsUsed False opens the dialog in save mode. It receives the grid's bound
                        ' table itself together with the header values, and AutoHold falls back to
                        ' False when that setting is DBNull.
                        FrmHoldInvoice.IsUsed = False
                        FrmHoldInvoice.DtDetailsInvoice = DirectCast(gv_data.DataSource, DataTable)
                        FrmHoldInvoice.Total = Lbl_Total.Text
                        FrmHoldInvoice.StoreID = Cmb_Warehouse.SelectedValue
                        FrmHoldInvoice.CustomerID = Cmb_Customers.SelectedValue
                        FrmHoldInvoice.AutoHold = IIf(IsDBNull(PublicFunctions.Selectby(dtSetting, ProgramSettings.AutoHold)), False, PublicFunctions.Selectby(dtSetting, ProgramSettings.AutoHold))
                        FrmHoldInvoice.ShowDialog()
                        ' Only an OK result prints the hold by the dialog's PrintTablID and clears
                        ' the sale; cancelling leaves the grid as it was.
                        If FrmHoldInvoice.DialogResult = DialogResult.OK Then
                            PublicCls_Sales.PrintHoldInvoice(FrmHoldInvoice.PrintTablID)
                            IsClear()
                        End If
                    End If
                Else
                    ' With an empty grid the dialog opens with IsUsed True so a held invoice can
                    ' be picked instead.
                    Dim FrmHoldInvoice As New Frm_HoldInvoice
                    FrmHoldInvoice.IsUsed = True

                    FrmHoldInvoice.ShowDialog()
                    If FrmHoldInvoice.DialogResult = DialogResult.OK Then
                        ' An OK with no rows in DtHold changes nothing. Otherwise the held rows
                        ' become the grid source and holdID remembers the hold. The header is then
                        ' read to restore the customer and warehouse; Rows(0) requires SelectByID
                        ' to return at least one row, or an exception is raised.
                        If FrmHoldInvoice.DtHold.Rows.Count > 0 Then
                            dt = FrmHoldInvoice.DtHold
                            gv_data.DataSource = dt
                            holdID = FrmHoldInvoice.HoldID
                            obj_BR_HoldInvoice = New BR_HoldInvoice
                            obj_BR_HoldInvoice.ID = holdID
                            Dim dtHoldinfo As DataTable
                            obj_DA_HoldInvoice = New DA_HoldInvoice

                            dtHoldinfo = obj_DA_HoldInvoice.SelectByID(obj_BR_HoldInvoice)
                            Cmb_Customers.SelectedValue = dtHoldinfo.Rows(0)("CustomerID")
                            Cmb_Warehouse.SelectedValue = dtHoldinfo.Rows(0)("StoreID")

                            SumTotal()
                        End If
                    End If
                End If
                Txt_Barcode.Focus()
            ' Same steps as Case 0, with Frm_HoldInvoiceRestaurants in place of Frm_HoldInvoice.
            Case Else
                If gv_data.Rows.Count > 0 Then
                    Dim FrmHoldInvoice As New Frm_HoldInvoiceRestaurants
                    If holdID <> "-1" Then
                        gv_data.Refresh()
                        gv_data.RefreshEdit()
                        Dim dtnew As DataTable = TryCast(gv_data.DataSource, DataTable)
                        dtnew.AcceptChanges()
                        obj_BR_HoldInvoice.ID = holdID
                        obj_BR_HoldInvoice.HoldStatus = True

                        obj_BR_HoldInvoice.Total = Lbl_Total.Text
                        obj_BR_HoldInvoice.StoreID = Cmb_Warehouse.SelectedValue
                        obj_BR_HoldInvoice.CustomerID = Cmb_Customers.SelectedValue
                        obj_DA_HoldInvoice.Update(obj_BR_HoldInvoice)


                        UpdateHoldDetails(holdID, dtnew)
                        IsHoldUsed = True
                        IsClear()
                        IsHoldUsed = False

                        holdID = "-1"
                        Txt_Barcode.Focus()
                        Exit Sub
                    Else
                        FrmHoldInvoice.IsUsed = False
                        FrmHoldInvoice.DtDetailsInvoice = DirectCast(gv_data.DataSource, DataTable)
                        FrmHoldInvoice.Total = Lbl_Total.Text
                        FrmHoldInvoice.StoreID = Cmb_Warehouse.SelectedValue
                        FrmHoldInvoice.CustomerID = Cmb_Customers.SelectedValue
                        FrmHoldInvoice.AutoHold = IIf(IsDBNull(PublicFunctions.Selectby(dtSetting, ProgramSettings.AutoHold)), False, PublicFunctions.Selectby(dtSetting, ProgramSettings.AutoHold))
                        FrmHoldInvoice.ShowDialog()
                        If FrmHoldInvoice.DialogResult = DialogResult.OK Then
                            PublicCls_Sales.PrintHoldInvoice(FrmHoldInvoice.PrintTablID)
                            IsClear()
                        End If
                    End If
                Else
                    Dim FrmHoldInvoice As New Frm_HoldInvoiceRestaurants
                    FrmHoldInvoice.IsUsed = True

                    FrmHoldInvoice.ShowDialog()
                    If FrmHoldInvoice.DialogResult = DialogResult.OK Then
                        If FrmHoldInvoice.DtHold.Rows.Count > 0 Then
                            dt = FrmHoldInvoice.DtHold
                            gv_data.DataSource = dt
                            holdID = FrmHoldInvoice.HoldID
                            obj_BR_HoldInvoice = New BR_HoldInvoice
                            obj_BR_HoldInvoice.ID = holdID
                            Dim dtHoldinfo As DataTable
                            obj_DA_HoldInvoice = New DA_HoldInvoice

                            dtHoldinfo = obj_DA_HoldInvoice.SelectByID(obj_BR_HoldInvoice)
                            Cmb_Customers.SelectedValue = dtHoldinfo.Rows(0)("CustomerID")
                            Cmb_Warehouse.SelectedValue = dtHoldinfo.Rows(0)("StoreID")
                            SumTotal()
                        End If
                    End If
                End If
                Txt_Barcode.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' Deletion needs rows in the grid; an empty grid does nothing and shows no message.
    ''' </summary>
    Private Sub btn_DeleteInvoice_Click(sender As Object, e As EventArgs) Handles btn_DeleteInvoice.Click
        If gv_data.Rows.Count > 0 Then
            Obj_BR_MasterInvoice = New BR_MasterInvoice
            Obj_DA_MasterInvoice = New DA_MasterInvoice

            Try
                ' Deletion is refused when the shown number equals GetMaxID. CDbl throws on a
                ' non-numeric label, and any exception here lands in the Catch, which shows its
                ' message.
                If CDbl(Lbl_InvoiceNo.Text) <> Obj_DA_MasterInvoice.GetMaxID Then
                    If MessageBox.Show(MessageHandler.ResManager.GetString("SureOfTheDelete"), MessageHandler.ResManager.GetString("ConfirmDeletion"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then

                        ' The invoice ID is the shown number converted with CInt, so a label
                        ' reading 105 deletes invoice 105.
                        Obj_BR_MasterInvoice.InvoiceID = CInt(Lbl_InvoiceNo.Text)

                        Obj_DA_MasterInvoice.Delete(Obj_BR_MasterInvoice)
                        ' This reversal, and the external DeleteTransaction below, run only after a
                        ' confirmed and completed delete, and before IsClear zeroes PosTypeID and PosVoID.
                        AccountingPosting.ReverseSource("SALE", Obj_BR_MasterInvoice.InvoiceID, Frm_Login.BranchNumber)
                        If AccountingPosting.UseExternal = True Then
                            DeleteTransaction()
                        End If
                        ' Success is reported twice, in green in lbl_Error and in a modal
                        ' Frm_Message; IsClear runs only after that message is closed.
                        lbl_Error.ForeColor = Color.Green
                        lbl_Error.Text = MessageHandler.ResManager.GetString("DeleteDone")
                        Dim FrmMessage As New Frm_Message(MessageHandler.ResManager.GetString("DeleteDone"), MessageHandler.ResManager.GetString("Delete"), False, "", False)
                        FrmMessage.ShowDialog()
                        IsClear()
                    End If
                Else
                    ' When the shown number equals GetMaxID, NoDataForDelete is shown in the
                    ' label, beside the barcode box as an error marker, and in a modal message.
                    lbl_Error.ForeColor = Color.Green
                    lbl_Error.Text = MessageHandler.ResManager.GetString("NoDataForDelete")
                    ErrorControls.SetError(Txt_Barcode, MessageHandler.ResManager.GetString("NoDataForDelete"))
                    Dim FrmMessage As New Frm_Message(MessageHandler.ResManager.GetString("NoDataForDelete"), MessageHandler.ResManager.GetString("Delete"), False, "", False)
                    FrmMessage.ShowDialog()
                End If
                Txt_Barcode.Focus()
            Catch ex As Exception
                MessageBox.Show(ex.Message, MessageHandler.ResManager.GetString("Delete"), MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

        End If

    End Sub
    ''' <summary>
    ''' Rebuilds the group panel from scratch. The old buttons are removed, one button is made for
    ''' each active group, and all of them are added in one AddRange between SuspendLayout and
    ''' ResumeLayout, so the panel lays out once.
    ''' </summary>
    Public Sub CreatDynamicGroup()
        Pnl_GroupItems.SuspendLayout()
        Me.Pnl_GroupItems.Controls.Clear()
        Dim objDA_GroupItems As New DA_POS.DA_GroupItems
        Dim GroupTable As DataTable = objDA_GroupItems.GetItemsGroupIsActive
        Dim btnsControls As New List(Of Control)
        For Each RowGroup As DataRow In GroupTable.Rows
            Dim GroupID As String = RowGroup("ID").ToString
            Dim btnNew As New Button

            btnNew.Width = 100
            btnNew.Height = 90
            ' The button's Name carries the group ID, which Pnl_GroupItems_Click reads back with
            ' Val.
            btnNew.Name = GroupID
            btnNew.Cursor = Cursors.Hand
            btnNew.FlatStyle = FlatStyle.Flat
            btnNew.BackColor = Color.White
            btnNew.Text = ""
            ' A DBNull or Nothing GroupImage is replaced by My.Resources.Groups before conversion;
            ' if StreamToImage still returns Nothing, the check below falls back to the same
            ' resource.
            btnNew.BackgroundImage = PublicFunctions.StreamToImage(IIf(IsDBNull(RowGroup("GroupImage")) Or IsNothing(RowGroup("GroupImage")), My.Resources.Groups, RowGroup("GroupImage")), Me.Text)


            With btnNew
                .FlatAppearance.BorderSize = 0
                If IsNothing(btnNew.BackgroundImage) Then

                    .BackgroundImage = My.Resources.Groups
                End If

                .BackgroundImageLayout = ImageLayout.Stretch
                Dim Labeltext As New Label
                Labeltext.Text = RowGroup("ItemsGroupName").ToString()
                Labeltext.Name = GroupID
                Labeltext.Dock = DockStyle.Bottom
                Labeltext.Height = 25
                Labeltext.TextAlign = ContentAlignment.MiddleCenter
                Labeltext.Font = New Font("Segoe UI", 9, FontStyle.Bold)
                ' The TextColor and SystemColor settings are read as text and converted to the
                ' Integer ARGB value that Color.FromArgb takes.
                Labeltext.ForeColor = Color.FromArgb(My.Settings("TextColor").ToString)
                Labeltext.BackColor = Color.FromArgb(My.Settings("SystemColor").ToString)
                With Labeltext
                    ' A group name that contains a hyphen hides the caption, so only the image
                    ' shows.
                    If RowGroup("ItemsGroupName").ToString.Contains("-") Then
                        .Visible = False
                    Else
                        .Visible = True
                    End If
                    btnNew.Controls.Add(Labeltext)
                    AddHandler btnNew.Click, AddressOf Pnl_GroupItems_Click
                    ' Labeltext carries the same Name as the button, so a click on the caption
                    ' also reaches CreatDynamicItems with the group ID.
                    AddHandler Labeltext.Click, AddressOf Pnl_GroupItems_Click
                End With


            End With
            btnsControls.Add(btnNew)
        Next
        Pnl_GroupItems.Controls.AddRange(btnsControls.ToArray())
        Pnl_GroupItems.ResumeLayout()

        ' Click on first button

        Dim count As Integer = btnsControls.Count

        If count > 0 Then
            ' Clicking the first group runs Pnl_GroupItems_Click, so the item panel fills with
            ' that group's products as soon as the groups are built. With no active groups, the
            ' item panel is left as it was.
            CType(btnsControls(0), Button).PerformClick()

        End If
    End Sub
    ''' <summary>
    ''' Replaces the item panel with one button for each product in the given group. The old buttons
    ''' are copied to an array before Clear, because Clear detaches them without disposing them;
    ''' each one is then disposed together with its label fonts. CInt(GroupID) throws if the name is
    ''' not an integer.
    ''' </summary>
    Public Sub CreatDynamicItems(GroupID As String)
        Pnl_Items.SuspendLayout()
        Dim oldItems As Control() = Pnl_Items.Controls.Cast(Of Control)().ToArray()
        Me.Pnl_Items.Controls.Clear()
        For Each oldItem As Control In oldItems
            DisposeItemControl(oldItem)
        Next


        Dim objDA_Products As New DA_Products
        Dim obj_BR_Products As New BR_Products
        obj_BR_Products.ProductsGroup = CInt(GroupID)
        Dim Data As DataTable = objDA_Products.GetProductsByProductsGroup(obj_BR_Products)
        Dim btnsControls As New List(Of Control)

        For Each Row As DataRow In Data.Rows
            Dim Barcode As String = Row("ProductBarcode").ToString
            Dim btn As Button = New Button()

            btn.Width = 95
            btn.Height = 120
            ' The button's Name is the product barcode. Item_Click passes it to FillData, and
            ' LoadImages uses it to find the button for a cached image.
            btn.Name = Barcode
            btn.FlatStyle = FlatStyle.Flat
            btn.Cursor = Cursors.Hand
            btn.BackColor = Color.White
            btn.Text = ""
            btn.Padding = New Padding(1)
            With btn
                .FlatAppearance.BorderSize = 1
                .FlatAppearance.BorderColor = Color.LightGray

            End With

            'Price Label
            Dim lblPrice As New Label()
            ' The price is SellPrice times VarCurrencyValue with VarCurrencySymbol appended as
            ' text. For SellPrice 2.5 and VarCurrencyValue 2 the label reads 5 followed by the
            ' symbol. CDbl throws if SellPrice is not numeric.
            lblPrice.Text = CDbl(Row("SellPrice").ToString()) * VarCurrencyValue & VarCurrencySymbol
            lblPrice.Dock = DockStyle.Top
            lblPrice.Height = 18
            lblPrice.TextAlign = ContentAlignment.MiddleCenter
            lblPrice.Font = New Font("Segoe UI", 10, FontStyle.Bold)
            lblPrice.BackColor = Color.FromArgb(My.Settings("SystemColor").ToString)
            lblPrice.ForeColor = Color.FromArgb(My.Settings("TextColor").ToString)
            'Image (محمل داخل الزر فقط)
            Dim pb As New PictureBox()

            pb.Dock = DockStyle.Fill
            pb.SizeMode = PictureBoxSizeMode.Zoom
            pb.BackColor = Color.White
            With pb
                ' Every picture starts as the shared items resource until LoadImages replaces it.
                .Image = My.Resources.items
            End With

            'Text Label (صار تحت)
            Dim lbltext As New Label()

            lbltext.Text = Row("ProductName").ToString()
            lbltext.Dock = DockStyle.Bottom
            lbltext.TextAlign = ContentAlignment.MiddleCenter
            lbltext.Font = New Font("Segoe UI", 8, FontStyle.Bold)
            lbltext.BackColor = Color.White
            lbltext.ForeColor = Color.Black
            lbltext.Width = 110
            lbltext.Height = 50
            With lbltext
                tt.SetToolTip(lbltext, Row("ProductName").ToString())
            End With
            With btn
                tt.SetToolTip(btn, Row("ProductName").ToString())
            End With
            With pb
                tt.SetToolTip(pb, Row("ProductName").ToString())
            End With

            ' These delay settings are applied on every pass of the loop with the same values.
            tt.AutoPopDelay = 5000
            tt.InitialDelay = 300
            tt.ReshowDelay = 100
            tt.ShowAlways = True


            'Events
            AddHandler btn.Click, AddressOf Item_Click
            ' The child controls cover the button face, so each of them also gets Item_Click,
            ' which then resolves the parent button.
            AddHandler pb.Click, AddressOf Item_Click
            AddHandler lblPrice.Click, AddressOf Item_Click
            AddHandler lbltext.Click, AddressOf Item_Click

            'Add to panel

            btn.Controls.Add(pb)
            ' The Fill picture box was added before the two labels. Controls added later dock
            ' first, so the price and name labels take the top and bottom edges and the picture
            ' gets the space left between them.
            btn.Controls.Add(lblPrice)
            btn.Controls.Add(lbltext)

            btnsControls.Add(btn)

        Next

        ' All buttons are added at once, so the panel lays out only on ResumeLayout.
        Pnl_Items.Controls.AddRange(btnsControls.ToArray())
        ' The pictures stay as placeholders until LoadImages, started next on a pool thread with
        ' the same DataTable, has processed every row and handed the results back to the UI
        ' thread.
        Pnl_Items.ResumeLayout()

        ' --- Continue image loading in background ---
        Task.Run(Sub() LoadImages(Data))
    End Sub

    ''' <summary>
    ''' Disposes one product button after it has left the panel. The label fonts are gathered before
    ''' Dispose because each label was given its own New Font, which disposing the control does not
    ''' release. SelectedItem is cleared when it is this button, so Item_Click never restyles a
    ''' disposed control.
    ''' </summary>
    Private Sub DisposeItemControl(ctrl As Control)
        Dim fonts As New List(Of Font)
        For Each child As Control In ctrl.Controls
            If TypeOf child Is Label Then fonts.Add(child.Font)
        Next
        If ctrl Is SelectedItem Then SelectedItem = Nothing
        ctrl.Dispose()
        For Each f As Font In fonts
            f.Dispose()
        Next
    End Sub

    ''' <summary>
    ''' Scales a point size by the window DPI relative to 96. At 144 DPI the factor is 1.5, so a
    ''' base size of 8 becomes 12.
    ''' </summary>
    Private Function GetScaledFont(baseSize As Single) As Font
        ' جلب قيمة DPI الحالية للنافذة
        Dim dpi As Integer = Me.DeviceDpi

        ' النسبة المئوية: 96 DPI تعني 100% (المعيار)
        Dim scaleFactor As Single = dpi / 96.0F

        ' إرجاع الخط مع تطبيق معامل الضرب
        Return New Font("Segoe UI", baseSize * scaleFactor, FontStyle.Regular)
    End Function
    ''' <summary>
    ''' Runs off the UI thread. Each barcode is first looked up in ImageCache under CacheLock. On a
    ''' miss, the Items column is decoded, a missing or undecodable image becomes the items
    ''' resource, and the result is cached, so a later visit to the same group decodes nothing. A
    ''' barcode that repeats reuses the image cached for its first row.
    ''' </summary>
    Private Sub LoadImages(dt As DataTable)
        For Each Row As DataRow In dt.Rows
            Dim Barcode As String = Row("ProductBarcode").ToString
            Dim img As Image = Nothing

            ' check cache first
            SyncLock CacheLock
                If ImageCache.ContainsKey(Barcode) Then img = ImageCache(Barcode)
            End SyncLock

            ' If not in cache, decode stream on background thread
            If img Is Nothing Then
                img = PublicFunctions.StreamToImage(If(IsDBNull(Row("Items")), Nothing, Row("Items")), Me.Text)
                If img Is Nothing Then img = My.Resources.items

                ' store in cache
                SyncLock CacheLock
                    ImageCache(Barcode) = img
                End SyncLock
            End If
        Next

        ' After loading images — assign to existing buttons (on UI thread)
        Me.Invoke(CType(Sub()
                            ' Invoke blocks this worker until the UI thread has run the loop.
                            ' Buttons are matched by Name, so any button in the panel whose
                            ' barcode is cached gets its picture, including buttons from a group
                            ' loaded after this call started.
                            For Each btn As Button In Pnl_Items.Controls.OfType(Of Button)()
                                If ImageCache.ContainsKey(btn.Name) Then
                                    ' الحصول على العنصر الأول من نوع PictureBox بطريقة آمنة
                                    Dim pb As PictureBox = btn.Controls.OfType(Of PictureBox)().FirstOrDefault()
                                    If pb IsNot Nothing Then
                                        ' Only the first PictureBox child is updated, and a button
                                        ' without one is skipped.
                                        pb.Image = ImageCache(btn.Name)
                                    End If
                                End If
                            Next
                        End Sub, MethodInvoker))
    End Sub


    ''' <summary>
    ''' Sets a button's Region to its full rectangle, reusing one Region for each size. A 95 by 120
    ''' button uses the key "95_120", and all buttons of that size share that Region object.
    ''' </summary>
    Private Sub ApplyRound(btn As Button)
        ' sizes rarely change; use size string as key
        Dim key As String = btn.Width & "_" & btn.Height
        If RoundCache.ContainsKey(key) Then
            btn.Region = RoundCache(key)
        Else
            Dim gp As New Drawing.Drawing2D.GraphicsPath()
            gp.AddRectangle(New Rectangle(0, 0, btn.Width, btn.Height))
            Dim reg As New Region(gp)
            RoundCache(key) = reg
            btn.Region = reg
        End If
    End Sub

    ''' <summary>
    ''' Draws the image into a new white Bitmap of the target size, scaled by the smaller of the two
    ''' ratios so it fits without distortion, and centres it. For a 200 by 100 image in 95 by 60,
    ''' the ratios are 0.475 and 0.6 and the scale is 0.475. The drawn size is 95 by 48, because
    ''' CInt rounds 47.5 to the even 48, and the offsets are 0 and 6. Nothing in gives Nothing out,
    ''' and the caller owns the returned bitmap.
    ''' </summary>
    Private Function ResizeImage(img As Image, targetW As Integer, targetH As Integer) As Image
        If img Is Nothing Then Return Nothing

        Dim bmp As New Bitmap(targetW, targetH)
        Using g As Graphics = Graphics.FromImage(bmp)
            ' 1. تنظيف الخلفية لمنع وجود خطوط سوداء إذا كانت الصورة ذات شفافية
            g.Clear(Color.White)

            ' 2. إعدادات الجودة العالية لمنع البكسل والتشويش
            g.InterpolationMode = InterpolationMode.HighQualityBicubic
            g.SmoothingMode = SmoothingMode.AntiAlias
            g.PixelOffsetMode = PixelOffsetMode.HighQuality

            ' 3. حساب النسبة للحفاظ على أبعاد الصورة
            Dim ratioX As Double = CDbl(targetW) / img.Width
            Dim ratioY As Double = CDbl(targetH) / img.Height
            Dim scale As Double = Math.Min(ratioX, ratioY)

            Dim newW As Integer = CInt(img.Width * scale)
            Dim newH As Integer = CInt(img.Height * scale)

            ' 4. توسيط الصورة داخل الصندوق
            Dim posX As Integer = (targetW - newW) \ 2
            Dim posY As Integer = (targetH - newH) \ 2

            ' رسم الصورة بالأبعاد المحسوبة
            g.DrawImage(img, posX, posY, newW, newH)
        End Using
        Return bmp
    End Function


    ''' <summary>
    ''' Makes the clicked product the single highlighted one and adds it through FillData. Clicks on
    ''' the picture or the labels are redirected to their parent button.
    ''' </summary>
    Private Sub Item_Click(sender As Object, e As EventArgs)
        Dim ctrl As Control = CType(sender, Control)

        Dim btn As Button = Nothing
        If TypeOf ctrl Is Button Then
            btn = CType(ctrl, Button)
        Else
            btn = CType(ctrl.Parent, Button) 'for clicks on labels and pictures
        End If

        If btn Is Nothing Then Return

        ' Reset previous item styling
        If SelectedItem IsNot Nothing Then
            ' Restores the previous button to the colours CreatDynamicItems gave it: the
            ' Top-docked price label gets TextColor and every other child gets black.
            SelectedItem.BackColor = Color.White
            For Each c As Control In SelectedItem.Controls
                If c.Dock = DockStyle.Top Then
                    c.ForeColor = Color.FromArgb(My.Settings("TextColor").ToString)
                Else
                    c.ForeColor = Color.Black
                End If
            Next
        End If

        ' New selected
        SelectedItem = btn
        ' The new selection gets a light yellow face and red text on all its children, then
        ' FillData receives its barcode with False as the second argument.
        SelectedItem.BackColor = Color.LightYellow
        For Each c As Control In SelectedItem.Controls
            c.ForeColor = Color.Red
        Next
        FillData(btn.Name, False)

    End Sub


    ''' <summary>
    ''' Colours the sender red and passes its Name to FillData as a barcode; unlike Item_Click, it
    ''' keeps no selection state.
    ''' </summary>
    Private Sub Pnl_Items_Click(ByVal sender As Object, e As EventArgs)
        Dim lbl As Control = CType(sender, Control)
        lbl.ForeColor = Color.Red

        FillData(lbl.Name, False)


    End Sub
    ''' <summary>
    ''' Shared by the group buttons and their captions. Because of Val, a name that does not start
    ''' with a positive number, such as "0" or "abc", does nothing. Otherwise the item panel is
    ''' rebuilt for that group ID and focus returns to the barcode box.
    ''' </summary>
    Private Sub Pnl_GroupItems_Click(ByVal sender As Object, e As EventArgs)
        Dim lbl As Control = CType(sender, Control)

        If Val(lbl.Name) > 0 Then
            CreatDynamicItems(lbl.Name)
            Txt_Barcode.Focus()

        End If

    End Sub
    ''' <summary>
    ''' Plain wrapper over _ISChecedCredit, which Btn_Payments_Click sets from the payment dialog.
    ''' </summary>
    Public Property ISChecedCredit() As Boolean
        Set(v As Boolean)
            _ISChecedCredit = v
        End Set
        Get
            Return _ISChecedCredit
        End Get
    End Property
    ''' <summary>
    ''' Payment opens only for a positive total. Val reads leading digits, so an empty or
    ''' non-numeric label counts as 0, and the only effect is that the barcode box is refocused.
    ''' </summary>
    Private Sub Btn_Payments_Click(sender As Object, e As EventArgs) Handles Btn_Payments.Click
        If Val(Lbl_Total.Text) > 0 Then
            Dim FrmPayment As New Frm_Payment
            FrmPayment.CustomerID = Cmb_Customers.SelectedValue
            FrmPayment.TotalPayment = Lbl_Total.Text
            ' CustomerPayType preselects the dialog. Values 1, 2 and 3 tick CB_Cash, Cb_Delayed or
            ' Cb_Visa and fill the matching box with the full total; 4 ticks CB_Multi and focuses
            ' txt_Calc. Any other value leaves the dialog's own defaults.
            If CustomerPayType = 1 Then
                FrmPayment.CB_Cash.Checked = True
                FrmPayment.txt_Cash.Text = Lbl_Total.Text
                FrmPayment.txt_Cash.Focus()
                FrmPayment.txt_Cash.Select()
            ElseIf CustomerPayType = 2 Then

                FrmPayment.Cb_Delayed.Checked = True
                FrmPayment.txt_Credit.Text = Lbl_Total.Text
                FrmPayment.txt_Credit.Focus()
                FrmPayment.txt_Credit.Select()
            ElseIf CustomerPayType = 3 Then
                FrmPayment.Cb_Visa.Checked = True
                FrmPayment.txt_Visa.Text = Lbl_Total.Text
                FrmPayment.txt_Visa.Select()
                FrmPayment.txt_Visa.Focus()
            ElseIf CustomerPayType = 4 Then
                FrmPayment.CB_Multi.Checked = True
                FrmPayment.txt_Calc.Focus()
                FrmPayment.txt_Calc.Select()
            End If

            FrmPayment.ShowDialog()

            ' These values are copied whether or not the dialog returned OK. The totals show three
            ' decimals, so a Total of 12.5 becomes 12.500, and the split amounts are kept only for
            ' PaymentType 4 and set to zero otherwise.
            PaymentType = FrmPayment.PaymentType
            lbl_ValTotal.Text = Val(FrmPayment.Total).ToString("0.000")
            lbl_ValChange.Text = Val(FrmPayment.Change).ToString("0.000")
            ISChecedCredit = FrmPayment.ISChecedCredit
            If PaymentType = 4 Then
                Valcash = FrmPayment.Valcash
                Valcredit = FrmPayment.Valcredit
                Valvisa = FrmPayment.Valvisa
            Else
                Valcash = 0
                Valcredit = 0
                Valvisa = 0
            End If
            ' Only an OK result saves. When ISDelivery is set, a delivery record is inserted first
            ' with the invoice number, address, phone, total and customer; then SaveInvoice runs
            ' and the total and change labels are shown.
            If FrmPayment.DialogResult = DialogResult.OK Then
                If FrmPayment.ISDelivery = True Then
                    Dim clsDeliver As New ClsDelivery
                    clsDeliver.InsertDriverDispatch(Lbl_InvoiceNo.Text, lbl_adress.Text, lbl_Phone.Text, Now, Now.ToLocalTime, 0, 0, "", Lbl_Total.Text, Cmb_Customers.SelectedValue, Cmb_Customers.Text)
                End If
                SaveInvoice()
                TotalAndChangeVisible(True)
            End If
        End If


        Txt_Barcode.Focus()
    End Sub
    ''' <summary>
    ''' Shows or hides the four total and change labels together: a hold hides them and a completed
    ''' payment shows them.
    ''' </summary>
    Public Sub TotalAndChangeVisible(IsVisible As Boolean)
        If IsVisible Then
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
    ''' Checking RB_SalesBack shows the check and return-quantity columns, hides Col_Item, and
    ''' disables delete, discount, customer change and hold. Each row's return quantity starts equal
    ''' to its Col_Qty, so a whole row only needs to be checked.
    ''' </summary>
    Private Sub RB_SalesBack_CheckedChanged(sender As Object, e As EventArgs) Handles RB_SalesBack.CheckedChanged
        If RB_SalesBack.Checked = True Then
            gv_data.Columns("Col_Check").Visible = True
            gv_data.Columns("Col_Item").Visible = False
            gv_data.Columns("Col_ReurnQty").Visible = True
            CB_CheckAll.Visible = True
            Btn_Delete.Visible = False
            Cb_Discount.Enabled = False
            Cmb_Customers.Enabled = False
            Btn_HoldInvoice.Enabled = False
            For i As Integer = 0 To gv_data.Rows.Count - 1
                gv_data.Rows(i).Cells("Col_ReurnQty").Value = gv_data.Rows(i).Cells("Col_Qty").Value
            Next

        Else
            ' Unchecking restores the normal layout; the Col_ReurnQty values stay as they were and
            ' are only hidden.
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
    ''' <summary>
    ''' Sets Col_Check on every row to match CB_CheckAll; with an empty grid it does nothing.
    ''' </summary>
    Private Sub CB_CheckAll_CheckedChanged(sender As Object, e As EventArgs) Handles CB_CheckAll.CheckedChanged
        If CB_CheckAll.Checked = True Then
            For i As Integer = 0 To gv_data.Rows.Count - 1
                gv_data.Rows(i).Cells("Col_Check").Value = True
            Next
        Else
            For i As Integer = 0 To gv_data.Rows.Count - 1
                gv_data.Rows(i).Cells("Col_Check").Value = False
            Next
        End If
    End Sub

End Class
