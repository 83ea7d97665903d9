' Builds the sales screen's group and item card panels and handles that screen's clicks, payment,
' return mode, customer lookup and exit. CreatDynamicGroup fills Pnl_GroupItems with one card per
' group, and clicking a group card calls CreatDynamicItems, which fills Pnl_Items with item cards
' showing tax-adjusted prices and placeholder pictures. LoadImages then decodes item images on a
' worker thread into ImageCache, guarded by CacheLock, and posts them back to the cards on the UI
' thread. Clicking an item card marks it as SelectedItem and hands its barcode to FillData.
' Btn_Payments_Click opens the payment form preset from CustomerPayType, copies its results back
' and saves the invoice only when it returns OK.
Imports System.Data.SqlClient
Imports SELNOLOR
Imports DA_POS
Imports System.IO.Ports
Imports System.Drawing.Drawing2D
Imports System.Transactions
Imports PointOfSale_System.PublicVariables


Partial Public Class Frm_SalesPOS
    Inherits Frm_Design

    'Ш“ШЁЩѓШ© Ш§Щ„ЩѓЩ€Ш±ШЇЩ„Ші
    Public Sub CreatDynamicGroup()
        ' Layout is suspended while old cards are disposed and new ones added, so the panel lays
        ' out once at ResumeLayout. DisposeCards must run before Controls.Clear, because Clear
        ' only removes the controls and does not dispose them.
        Pnl_GroupItems.SuspendLayout()
        DisposeCards(Pnl_GroupItems)
        Pnl_GroupItems.Controls.Clear()

        ' The group table comes from Prefetched, given _preGroups and a fallback that waits on
        ' SaleCatalog.Groups().
        Dim dt As DataTable = Prefetched(_preGroups, Function() SaleCatalog.Groups().Result)
        Dim cards As New List(Of Control)

        ' Both colours are stored in settings as ARGB integers and are used for the name strip
        ' under each card.
        Dim SystemColor As Color = Color.FromArgb(My.Settings("SystemColor"))
        Dim TextColor As Color = Color.FromArgb(My.Settings("TextColor"))


        For Each row As DataRow In dt.Rows
            Dim id As String = row("ID").ToString()
            Dim groupName As String = row("ItemsGroupName").ToString()

            ' The card's Name carries the group ID so that Pnl_GroupItems_Click can read it back;
            ' the picture and label carry what the user sees, so Text stays empty.
            Dim card As New Button With {
                .Width = 95,
                .Height = 90,
                .Name = id,
                .Cursor = Cursors.Hand,
                .FlatStyle = FlatStyle.Flat,
                .BackColor = Color.White,
                .Text = ""
            }
            card.FlatAppearance.BorderSize = 0

            Dim cachedImg As Image = Nothing
            ' Images are cached per group ID, so rebuilding the panel does not decode them again.
            ' A missing image, or one StreamToImage cannot decode, falls back to
            ' My.Resources.Groups, and that fallback is cached under the ID too.
            If Not GroupImageCache.TryGetValue(id, cachedImg) Then
                If IsDBNull(row("GroupImage")) OrElse row("GroupImage") Is Nothing Then
                    cachedImg = My.Resources.Groups
                Else
                    cachedImg = StreamToImage(row("GroupImage"), Me.Text)
                    If cachedImg Is Nothing Then cachedImg = My.Resources.Groups
                End If
                GroupImageCache(id) = cachedImg
            End If
            card.BackgroundImage = cachedImg
            card.BackgroundImageLayout = ImageLayout.Stretch

            ' A group name containing a hyphen gets no name strip and shows only its image.
            If Not groupName.Contains("-") Then
                Dim lblName As New Label With {
                    .Text = groupName,
                    .Dock = DockStyle.Bottom,
                    .Height = 18,
                    .TextAlign = ContentAlignment.MiddleCenter,
                    .Font = New Font("Segoe UI", 9, FontStyle.Bold),
                    .ForeColor = TextColor,
                    .BackColor = SystemColor
                    }
                card.Controls.Add(lblName)
                AddHandler lblName.Click, AddressOf Pnl_GroupItems_Click
            End If

            AddHandler card.Click, AddressOf Pnl_GroupItems_Click
            cards.Add(card)
        Next
        Pnl_GroupItems.Controls.AddRange(cards.ToArray())
        Pnl_GroupItems.ResumeLayout(True)
        ' FitCards runs only after all cards are in the panel and layout has resumed.
        FitCards(Pnl_GroupItems)
        With Pnl_GroupItems
            .AutoScroll = True
            .WrapContents = True
            .BackColor = Color.White
        End With
    End Sub

    'Ш“ШЁЩѓШ© Ш§Щ„Ш§ШµЩ†Ш§ЩЃ Ш§Щ„Щ…ШЄШ№Щ„Щ‚Ш© ШЁЩѕШ§Щ„Ш§ШµЩ„ Ш§Щ„Щ…Ш®ШЄШ§Ш±
    Public Sub CreatDynamicItems(ByVal GroupID As String)
        ' Remembers which group's items are on screen.
        _shownGroup = GroupID
        Pnl_Items.SuspendLayout()
        DisposeCards(Pnl_Items)
        Pnl_Items.Controls.Clear()


        Dim itemsTask As Task(Of DataTable) = SaleCatalog.Items(GroupID)
        ' The items task is started first and handed to Prefetched together with a fallback that
        ' requests the same group again and waits for it.
        Dim dt As DataTable = Prefetched(itemsTask, Function() SaleCatalog.Items(GroupID).Result)
        Dim btns As New List(Of Control)
        Dim SystemColor As Color = Color.FromArgb(My.Settings("SystemColor"))
        Dim TextColor As Color = Color.FromArgb(My.Settings("TextColor"))
        For Each row As DataRow In dt.Rows
            ' The item card's Name is the product barcode: Item_Click passes it to FillData, and
            ' LoadImages matches ImageCache entries against it.
            Dim id As String = row("ProductBarcode").ToString()
            Dim name As String = row("ProductName").ToString()

            Dim sell As Double = 0
            Dim taxV As Double = 0

            ' TaxValue is optional. A missing column or an unparseable value leaves the rate at 0,
            ' and an unparseable SellPrice leaves the price at 0.
            If dt.Columns.Contains("TaxValue") Then Double.TryParse(row("TaxValue").ToString(), taxV)
            Double.TryParse(row("SellPrice").ToString(), sell)

            Dim incl As Boolean = DefaultTaxInclusive
            Dim mode As Integer = 0
            If dt.Columns.Contains("TaxMode") AndAlso Not IsDBNull(row("TaxMode")) Then
                mode = Convert.ToInt32(row("TaxMode"))
            End If
            ' TaxMode 1 forces tax-inclusive and 2 forces exclusive. Mode 0, a missing or null
            ' TaxMode, or any other number keeps DefaultTaxInclusive.
            Select Case mode
                Case 0
                    incl = DefaultTaxInclusive
                Case 1
                    incl = True
                Case 2
                    incl = False
            End Select
            ' Exclusive prices are grossed up for display. For example, SellPrice 10 with TaxValue
            ' 15 becomes 10 × 1.15 = 11.5.
            If incl = False Then sell = sell * (1 + (taxV / 100))

            Dim itemBtn As New Button With {
                .Width = 95,
                .Height = 120,
                .Name = id,
                .FlatStyle = FlatStyle.Flat,
                .Cursor = Cursors.Hand,
                .BackColor = Color.White,
                .Text = "",
                .Padding = New Padding(1)
            }
            itemBtn.FlatAppearance.BorderSize = 1
            itemBtn.FlatAppearance.BorderColor = Color.LightGray

            ' The initial text is the price in the selected currency with three decimals and the
            ' symbol. It is replaced at once by ItemButtonPriceText, which gets the row and a tax
            ' factor: 1.0 when inclusive, or, for example, 1.15 when exclusive at 15%.
            Dim priceLbl As New Label With {
                .Text = (sell * VarCurrencyValue).ToString("N3") & " " & VarCurrencySymbol,
                .Dock = DockStyle.Top,
                .Height = 18,
                .TextAlign = ContentAlignment.MiddleCenter,
                .Font = New Font("Segoe UI", 10, FontStyle.Bold),
                .BackColor = SystemColor,
                .ForeColor = TextColor
            }
            priceLbl.Text = ItemButtonPriceText(row, If(incl, 1.0, 1.0 + (taxV / 100)), priceLbl)

            ' Every picture starts with the placeholder image; LoadImages swaps in the real one
            ' later.
            Dim pb As New CoverPicture With {
                .Dock = DockStyle.Fill,
                .BackColor = Color.White,
                .Caption = name,
                .Image = My.Resources.items
            }

            ' Add Click events to the button and its controls
            ToolTip_Items.SetToolTip(itemBtn, name)
            ToolTip_Items.SetToolTip(pb, name)

            ' The button and both of its children go to Item_Click, which resolves a child sender
            ' to its parent button.
            AddHandler itemBtn.Click, AddressOf Item_Click
            AddHandler pb.Click, AddressOf Item_Click
            AddHandler priceLbl.Click, AddressOf Item_Click

            ' Add controls to the button
            itemBtn.Controls.Add(pb)
            itemBtn.Controls.Add(priceLbl)

            ' Add the item button to the controls list
            btns.Add(itemBtn)
        Next

        ' Add all created buttons to the panel
        Pnl_Items.Controls.AddRange(btns.ToArray())

        ' Resume layout to apply changes
        Pnl_Items.ResumeLayout(True)

        FitCards(Pnl_Items)

        ' Adjust the panel properties
        With Pnl_Items
            .AutoScroll = True
            .WrapContents = True
            .FlowDirection = FlowDirection.LeftToRight
            ' Cards wrap left to right, so only vertical scrolling is offered.
            .HorizontalScroll.Enabled = False ' Disable horizontal scrolling
            .VerticalScroll.Visible = True
        End With
        ' Images are decoded off the UI thread after the cards are already visible, using the same
        ' table that built them.
        Task.Run(Sub() LoadImages(dt))

    End Sub

    ''' <summary>
    ''' Scales against the 96 DPI baseline; for example, at 144 DPI a base size of 9 becomes 13.5.
    ''' </summary>
    Private Function GetScaledFont(ByVal baseSize As Single) As Font
        Dim dpi As Integer = Me.DeviceDpi
        Dim scale As Single = dpi / 96.0F
        Return New Font("Segoe UI", baseSize * scale, FontStyle.Regular)
    End Function

    ' Disposes the cards in a panel together with the fonts their labels own. Images are
    ' shared through the caches and are kept for reuse.
    Private Sub DisposeCards(ByVal pnl As Control)
        ' The controls are copied to lists first, because disposing a control removes it from its
        ' parent's collection while the loop is running.
        For Each card As Control In pnl.Controls.OfType(Of Control)().ToList()
            For Each lbl As Label In card.Controls.OfType(Of Label)().ToList()
                Dim f As Font = lbl.Font
                ' A label's Font is the same object as the card's only when it was never set; here
                ' each label got its own new Font, which is disposed after the label.
                Dim ownFont As Boolean = f IsNot card.Font
                lbl.Dispose()
                If ownFont Then f.Dispose()
            Next
            card.Dispose()
        Next
    End Sub

    ''' <summary>
    ''' Runs on a worker thread. CacheLock is held only while ImageCache is read or written, never
    ''' during decoding.
    ''' </summary>
    Private Sub LoadImages(ByVal dt As DataTable)
        Try
            For Each row As DataRow In dt.Rows
                Dim id As String = row("ProductBarcode").ToString()
                Dim img As Image = Nothing
                SyncLock CacheLock
                    If ImageCache.ContainsKey(id) Then
                        img = ImageCache(id)
                    End If
                End SyncLock
                If img Is Nothing Then
                    ' A null or undecodable item image falls back to My.Resources.items, and that
                    ' fallback is cached under the barcode.
                    If IsDBNull(row("Items")) OrElse row("Items") Is Nothing Then
                        img = My.Resources.items
                    Else
                        img = StreamToImage(row("Items"), Me.Text)
                    End If
                    If img Is Nothing Then
                        img = My.Resources.items
                    End If
                    SyncLock CacheLock
                        ImageCache(id) = img
                    End SyncLock
                End If
            Next
            ' BeginInvoke needs a window handle, so without one only the cache is filled. The
            ' posted action runs on the UI thread over whatever buttons Pnl_Items holds at that
            ' moment, matching them to cache entries by Name.
            If Me.IsHandleCreated Then
                Me.BeginInvoke(New Action(Sub()
                                              SyncLock CacheLock
                                                  For Each btn As Button In Pnl_Items.Controls.OfType(Of Button)()
                                                      If ImageCache.ContainsKey(btn.Name) Then
                                                          ' The cached image goes to the first PictureBox
                                                          ' child of the card, if there is one.
                                                          Dim pb As PictureBox = btn.Controls.OfType(Of PictureBox)().FirstOrDefault()
                                                          If pb IsNot Nothing Then
                                                              pb.Image = ImageCache(btn.Name)
                                                          End If
                                                      End If
                                                  Next
                                              End SyncLock
                                          End Sub))
            End If
        Catch ex As Exception
            ' Errors are logged and not rethrown, so the affected cards keep their placeholder
            ' images.
            Log_Error("Frm_SalesPOS", "LoadImages", ex)
        End Try

    End Sub

    ''' <summary>
    ''' The region is a plain rectangle over the whole button. It is cached under a width_height key
    ''' such as "95_120", so every button of that size shares one Region instance.
    ''' </summary>
    Private Sub ApplyRound(ByVal btn As Button)
        Dim key As String = btn.Width & "_" & btn.Height
        If RoundCache.ContainsKey(key) Then
            btn.Region = RoundCache(key)
        Else
            Dim gp As New GraphicsPath()
            gp.AddRectangle(New Rectangle(0, 0, btn.Width, btn.Height))
            Dim newRegion As New Region(gp)
            RoundCache(key) = newRegion
            btn.Region = newRegion
        End If
    End Sub

    ''' <summary>
    ''' Letterboxes the image onto a white bitmap of the target size. For example, 200×100 into
    ''' 95×90 gives scale min(0.475, 0.9) = 0.475, a drawn size of 95×48 and a top offset of
    ''' (90−48)\2 = 21. The caller owns the returned bitmap.
    ''' </summary>
    Private Function ResizeImage(ByVal img As Image, ByVal targetW As Integer, ByVal targetH As Integer) As Image
        If img Is Nothing Then Return Nothing

        Dim bmp As New Bitmap(targetW, targetH)
        Using g As Graphics = Graphics.FromImage(bmp)
            g.Clear(Color.White)
            g.InterpolationMode = InterpolationMode.HighQualityBicubic
            g.SmoothingMode = SmoothingMode.AntiAlias
            g.PixelOffsetMode = PixelOffsetMode.HighQuality
            Dim scaleX As Double = targetW / img.Width
            Dim scaleY As Double = targetH / img.Height
            Dim scale As Double = Math.Min(scaleX, scaleY)
            Dim newW As Integer = CInt(img.Width * scale)
            Dim newH As Integer = CInt(img.Height * scale)
            Dim drawX As Integer = (targetW - newW) \ 2
            Dim drawY As Integer = (targetH - newH) \ 2

            g.DrawImage(img, drawX, drawY, newW, newH)
        End Using

        Return bmp
    End Function

    Private Sub Item_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim ctrl As Control = DirectCast(sender, Control)
        ' The sender may be the card, its picture or its price label; anything other than a button
        ' is resolved to its parent.
        Dim btn As Button = DirectCast(If(TypeOf ctrl Is Button, ctrl, ctrl.Parent), Button)
        If btn Is Nothing Then Return
        ' Only one card is marked at a time: the previous selection is unmarked before the new one
        ' is marked and loaded by barcode.
        If SelectedItem IsNot Nothing Then MarkItemCard(SelectedItem, False)
        SelectedItem = btn
        MarkItemCard(SelectedItem, True)
        FillData(btn.Name, False)
    End Sub

    ''' <summary>
    ''' Colours the clicked control red and loads the product named by that control.
    ''' </summary>
    Private Sub Pnl_Items_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim ctrl As Control = DirectCast(sender, Control)
        ctrl.ForeColor = Color.Red
        FillData(ctrl.Name, False)
    End Sub

    Private Sub Pnl_GroupItems_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim ctrl As Control = DirectCast(sender, Control)
        ' Only a control whose name begins with a positive number reloads the item panel. Focus
        ' then returns to the barcode box so scanning can continue.
        If Val(ctrl.Name) > 0 Then
            CreatDynamicItems(ctrl.Name)
            Txt_Barcode.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Holds the credit flag copied back from the payment form.
    ''' </summary>
    Public Property ISChecedCredit() As Boolean
        Get
            Return _ISChecedCredit
        End Get
        Set(ByVal value As Boolean)
            _ISChecedCredit = value
        End Set
    End Property
    Private Sub Btn_Payments_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Payments.Click
        Try
            ' Val reads the leading number of the total text, so a total of zero or one that does
            ' not start with a digit opens nothing.
            If Val(Lbl_Total.Text) > 0 Then
                Dim frm As New Frm_Payment()
                frm.InvoiceNo = ToInt(Lbl_InvoiceNo.Text, 0)
                frm.CustomerID = ToInt(Cmb_Customers.SelectedValue, 0)
                frm.TotalPayment = Lbl_Total.Text
                frm.Lbl_Total.Text = Lbl_Total.Text
                'Ш§Щ„ЩЂ ЩѓШ§ШґШЄШ­Ш¶Ш± Щ„Щ„ШҐШ¬ШЁШ§Ш± Ш№Щ„ЩЉЩ‡Ш§ Ш§Щ† Щ„Щ… ЩЉЩѓЩ† Щ„ЩЂ System.Windows.Forms.DialogResult ШєЩЉШ± (ШЈ Ш§Ш°Щ† Щ„Щ‡Ш§ Ш§Щ† ШЄШ®ШЄШ§Ш± ШЇЩЉЩ„Ш§ЩЉШґ Щ„Ш§Ш­Щ‚Ш§ЩЊ )

                If CustomerPayType = 1 Then
                    ' The payment form is preset from CustomerPayType: 1 puts the total in the
                    ' cash box, 2 in the delayed box, 3 in the card box, and 4 selects
                    ' multi-payment with an empty entry.
                    frm.CB_Cash.Checked = True
                    frm.txt_Cash.Text = Lbl_Total.Text
                    frm.txt_Cash.Focus()
                    frm.txt_Cash.Select()
                ElseIf CustomerPayType = 2 Then
                    frm.Cb_Delayed.Checked = True
                    frm.txt_Credit.Text = Lbl_Total.Text
                    frm.txt_Credit.Focus()
                    frm.txt_Credit.Select()
                ElseIf CustomerPayType = 3 Then
                    frm.Cb_Visa.Checked = True
                    frm.txt_Visa.Text = Lbl_Total.Text
                    frm.txt_Visa.Select()
                    frm.txt_Visa.Focus()
                ElseIf CustomerPayType = 4 Then
                    frm.CB_Multi.Checked = True
                    frm.txt_Calc.Focus()
                    frm.txt_Calc.Select()

                End If
                ScreenChrome.ShowDialogFit(frm, Me)

                'ЩЉЩЃШ±ШЇШ§ШЄ ШЄШ№ШЇЩЉЩ„ Ш­Ш± ШіШ±ЩЉШ№ ЩЉШЇЩ€Щ йШ§ШЄ Ш§Щ„ЩЂ Вѕaymentect ШЁШ§Щ„Ш¬Щ‡Ш§ШІ Ш§Щ„Ш«Ш§Щ†Щ€йШЅ
                PaymentType = frm.PaymentType
                NonCashMethodID = frm.NonCashMethodID
                _nonCashLines = New List(Of KeyValuePair(Of Integer, Decimal))(frm.NonCashLines)
                CustomerPayType = frm.PaymentType
                'Щ†Щ‚Щ„ Щ‚ЩЉЩ… Ш§Щ„ЩЃШ§ШЄЩ€ШЁШ§Ш·ЩЉШ± Щ‡Щ†Ш§
                lbl_ValTotal.Text = Val(frm.Total).ToString("0.000")
                lbl_ValChange.Text = Val(frm.Change).ToString("0.000")
                ISChecedCredit = frm.ISChecedCredit
                ' The cash, credit and card split amounts are kept only for payment type 4; every
                ' other type resets them to 0.
                If PaymentType = 4 Then
                    Valcash = frm.Valcash
                    Valcredit = frm.Valcredit
                    Valvisa = frm.Valvisa
                Else
                    Valcash = 0
                    Valcredit = 0
                    Valvisa = 0
                End If
                If frm.DialogResult = Windows.Forms.DialogResult.OK Then

                    If frm.ISDelivery Then
                        Dim clsDelivery As New DA_POS.ClsDelivery
                        ' The delivery record is written before the invoice is saved. It uses the
                        ' address and phone that Cmb_Customers_SelectedValueChanged filled in.
                        clsDelivery.InsertDriverDispatch(Lbl_InvoiceNo.Text, lbl_adress.Text, lbl_Phone.Text, Now, Now.ToLocalTime, 0, 0, "", Lbl_Total.Text, CInt(Cmb_Customers.SelectedValue), Cmb_Customers.Text)
                    End If

                    Me.SaveInvoice()

                    ' After saving, total and change are shown both here and on the customer
                    ' display.
                    TotalAndChangeVisible(True)
                    Obj_Frm_CustomerDisplay.TotalAndChangeVisible(True, lbl_TxtTotal.Text, lbl_ValTotal.Text, lbl_TxtChange.Text, lbl_ValChange.Text)
                End If
            End If
            Txt_Barcode.Focus()
        Catch ex As Exception
            ShowError(Text, "Btn_Payments_Click", ex, UiText.T("الدفع"))
        End Try

    End Sub

    ''' <summary>
    ''' Shows or hides the total and change captions and values together.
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
    Private Sub RB_SalesBack_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RB_SalesBack.CheckedChanged
        ' Return mode shows the selection and return-quantity columns, locks discount, customer
        ' and hold, and prefills each return quantity with the line's full quantity. Leaving
        ' return mode reverses every one of these switches.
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
            gv_data.Columns("Col_Check").Visible = False
            gv_data.Columns("Col_Item").Visible = True
            gv_data.Columns("Col_ReurnQty").Visible = False
            CB_CheckAll.Visible = False
            Btn_Delete.Visible = True
            Cb_Discount.Enabled = True
            Cmb_Customers.Enabled = True
            Btn_HoldInvoice.Enabled = True
        End If
        ' Mono fills the columns again only on a layout pass, not when one is shown or hidden.
        gv_data.PerformLayout()
        Txt_Barcode.Focus()
    End Sub

    Private Sub CB_CheckAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CB_CheckAll.CheckedChanged
        If CB_CheckAll.Checked = True Then
            ' Sets the selection box of every grid row to match CB_CheckAll.
            For i As Integer = 0 To gv_data.Rows.Count - 1
                gv_data.Rows(i).Cells("Col_Check").Value = True
            Next
        Else
            For i As Integer = 0 To gv_data.Rows.Count - 1
                gv_data.Rows(i).Cells("Col_Check").Value = False
            Next
        End If
    End Sub

    Private Sub btn_Move_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_Move.Click
        Dim s As String = btn_Move.Text
        ' The button text is the only record of the panel state: "." means open and ".." means
        ' collapsed. The splitter distance is saved before collapsing, so reopening restores the
        ' same width.
        If s = "." Then
            btn_Move.Text = ".."
            OldSplitterDistance = SplitContainer1.SplitterDistance
            SplitContainer1.Panel1Collapsed = True
        Else
            btn_Move.Text = "."
            SplitContainer1.Panel1Collapsed = False
            SplitContainer1.SplitterDistance = OldSplitterDistance
        End If

        Txt_Barcode.Focus()

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' With lines in the grid, a user with AllowExitSys must type the ExitSys password on the
        ' keypad, or the exit is abandoned. Other users are asked whether to save first; Yes saves
        ' and exits at once, while No falls through to exit without saving.
        If gv_data.Rows.Count > 0 Then
            If DtPermissions.Rows(0).Item("AllowExitSys") Then
                'Ш§Щ„ШЄШµШ±ЩЉШ­ ЩЉШ·Щ„ШЁ Ш§Щ„Щ…Ш№Ш§Ш±Ш¶ Ш№ЩЉЩ† Ш¬ШЇЩЉШЇШ©
                Dim frmK As New Frm_KeyPad
                frmK.IsPass = True
                frmK.ShowDialog()
                If Not (DtPermissions.Rows(0).Item("ExitSys") = frmK.ReturnVlue) Then
                    Exit Sub
                End If

            Else
                If MessageBox.Show(MessageHandler.ResManager.GetString("SureOfTheSaveBeforExit"), MessageHandler.ResManager.GetString("ConfirmExit"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    Btn_Save_Click(sender, e)
                    If Frm_Login.ISAdmin Then
                        Me.Close()
                        Obj_Frm_CustomerDisplay.Close()
                    Else
                        Application.Exit()
                    End If
                    Exit Sub
                End If
            End If


        End If


        ' An admin closes only this form and the customer display; any other user ends the whole
        ' application.
        If Frm_Login.ISAdmin Then
            Me.Close()
            Obj_Frm_CustomerDisplay.Close()
        Else
            Application.Exit()
        End If

    End Sub

    Private Sub RB_SalesBills_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RB_SalesBills.CheckedChanged
        ' Back from a return, the totals are counted again over every line, with the invoice's own discount.
        If RB_SalesBills.Checked AndAlso gv_data.Rows.Count > 0 Then SumTotal()
        Txt_Barcode.Focus()
    End Sub

    Private Sub Cb_PrintAfterSave_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cb_PrintAfterSave.CheckedChanged
        Txt_Barcode.Focus()
    End Sub

    Private Sub Cmb_CurrancyID_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_CurrancyID.SelectedIndexChanged
        Try
            CoinsDetails() ' Call This First Then Sum Total IF You Call SumTotal()First Error This Call Befor Save
            SumTotal()

        Catch ex As Exception
            PublicFunctions.Log_Error("Frm_SalesPOS", "Cmb_CurrancyID_SelectedIndexChanged", ex)
        End Try
    End Sub

    Private Sub Lbl_Discount_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Lbl_Discount.TextChanged
        ' Any change to the discount total spreads it over the grid again.
        CalcDiscountGrid()
    End Sub

    Public Sub CalcDiscountGrid()
        ' The discount share is discount ÷ (total + discount), because Lbl_Total is already net of
        ' discount. For example, total 90 and discount 10 give 0.1, so a row totalling 30 gets 3
        ' as its discount value and 10 as its percent. When the discount is not above 0, rows are
        ' left unchanged.
        If Lbl_Discount.Text > 0 Then
            For i As Integer = 0 To gv_data.Rows.Count - 1
                gv_data.Rows(i).Cells("Col_DisVal").Value = CDbl(Lbl_Discount.Text) / (CDbl(Lbl_Total.Text) + CDbl(Lbl_Discount.Text)) * gv_data.Rows(i).Cells("Col_Total").Value
                gv_data.Rows(i).Cells("Col_DiscountPer").Value = CDbl(Lbl_Discount.Text) / (CDbl(Lbl_Total.Text) + CDbl(Lbl_Discount.Text)) * 100
            Next
        End If
    End Sub

    Private Sub Btn_AlrmMsg_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_AlrmMsg.MouseHover
        lbl_AlarmMsg.Visible = True
        ' The warning text exists only for Arabic and English; any other language keeps whatever
        ' text the label already had.
        If LanguageID = Languages.Arabic Then
            lbl_AlarmMsg.Text = ""
            lbl_AlarmMsg.Text = UiText.T("تنبيه : لقد وصلت هذه المادة الى الحد الادني للطلب")
        ElseIf LanguageID = Languages.English Then
            lbl_AlarmMsg.Text = ""
            lbl_AlarmMsg.Text = "Warn:You Have reach The Minimum Quantity For This Item"
        End If
    End Sub

    Private Sub Btn_AlrmMsg_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_AlrmMsg.MouseLeave
        lbl_AlarmMsg.Visible = False

    End Sub
    ' Ш¶ШЁШ· Ш§Щ„ЩѓЩ…ЩЉЩ‡
    Private Sub Btn_Settings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Settings.Click
        Dim frm As New Frm_SaleSettings()
        frm.CustomerID = PublicFunctions.ToInt(Cmb_Customers.SelectedValue, 0)
        ' Adds up the WarnPeriods of every grid line's product. Each barcode must return at least
        ' one row, since the first row is read without a check.
        For i As Integer = 0 To gv_data.Rows.Count - 1
            Dim objAppontmentB As New SELNOLOR.BR_Appointment
            objAppontmentB.ProductBarcode = gv_data.Rows(i).Cells("Col_Barcode").Value
            Dim objAppontment As New DA_POS.DA_Appointment
            Dim dt As DataTable = objAppontment.GetPeriodByProductBarcode(objAppontmentB)

            frm.TotalAppointmentMinute += Convert.ToDouble(dt.Rows(0).Item("WarnPeriods").ToString())
        Next
        frm.ShowDialog()
        ' Appointment details are saved only when the settings form reports IsAppointment = -1.
        If frm.IsAppointment = -1 Then SaveAppointmentDetails(frm.AppointmentMasterID)

        Txt_Barcode.Focus()
    End Sub


    Private Sub txt_Calc_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt_Calc.KeyDown

        ' Enter in the calculator box acts like the Done button.
        If e.KeyData = Keys.Enter Then Call Btn_Done_Click(sender, e)
    End Sub

    Private Sub Btn_Delivery_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim frm As New Frm_Dispatch
        frm.ShowDialog()
    End Sub

    Private Sub Cmb_Customers_SelectedValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Cmb_Customers.SelectedValueChanged
        ' Each change first resets to pay type 1 and clears address and phone. Customer ID 1 keeps
        ' these defaults; any other found customer supplies address, phone and a PayType, which
        ' must parse as an integer.
        CustomerPayType = 1
        lbl_adress.Text = ""
        lbl_Phone.Text = ""
        Btn_VisaSure.Visible = False

        If Not IsNothing(Cmb_Customers.SelectedValue) Then
            If Dt_Customers.Rows.Count > 0 Then
                Dim foundRows As DataRow() = Dt_Customers.Select("ID=" & Cmb_Customers.SelectedValue)
                If foundRows.Length > 0 Then
                    If foundRows(0)("ID") <> 1 Then
                        lbl_adress.Text = foundRows(0)("address1").ToString()
                        lbl_Phone.Text = foundRows(0)("phone1").ToString()
                        CustomerPayType = Integer.Parse(foundRows(0)("PayType").ToString())
                    End If

                End If
            End If
        End If
        Txt_Barcode.Focus()
    End Sub

    Private Sub Cmb_Customers_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Cmb_Customers.KeyDown
        ' Runs only for Enter when the typed text matched no list entry.
        If e.KeyData <> Keys.Enter Then Return
        If Not IsNothing(Cmb_Customers.SelectedValue) Then Return

        ' Single quotes are doubled so the typed text stays a valid literal inside the
        ' DataTable.Select filter.
        Dim typedText As String = Cmb_Customers.Text.Replace("'", "''")

        ' Phone is matched before name, and the first match wins.
        Dim drPhone() As DataRow = Dt_Customers.Select("Phone1='" & typedText & "'")
        If drPhone.Length > 0 Then
            Cmb_Customers.SelectedValue = drPhone(0)("ID")
            Return
        End If

        Dim drName() As DataRow = Dt_Customers.Select("CustName='" & typedText & "'")
        If drName.Length > 0 Then
            Cmb_Customers.SelectedValue = drName(0)("ID")
            Return
        End If

        ' Unknown customer - open Add Customer with the typed value pre-filled.
        AddCustomerFromText(Cmb_Customers.Text)
    End Sub

    ' Open Add Customer to register a new customer from the POS screen.
    Private Sub AddCustomerFromText(ByVal typed As String)
        Dim frm As New Frm_Customers()
        ' Numeric input is taken as a phone number and anything else as a name.
        If PublicFunctions.IsNumaric(typed) Then
            frm.Txt_Phone1.Text = typed
        Else
            frm.Txt_CustName.Text = typed
        End If
        frm.IsSales = True
        ScreenChrome.ShowSubScreen(frm, Me)
        ' The customer list is reloaded after the sub-screen closes, so the new customer can be
        ' selected.
        FillCustomers()
        Cmb_Customers.SelectedValue = frm.CustomerSalesID
        Txt_Barcode.Focus()
    End Sub

    Private Sub btn_Keyboard_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_Keyboard.Click
        ' The keyboard is hidden and then shown again, in that order.
        Keyboard_Hide()
        Keyboard_Show()
    End Sub
End Class
