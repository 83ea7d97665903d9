' Drives the purchase-invoice screen's buttons, touch panels and line grid. Loading a saved
' invoice, holding or recalling lines, and deleting all refill the form's combos and grid, then
' call SumTotal or IsClear so totals follow the grid. Group buttons carry the group ID in their
' Name and item buttons carry the barcode, so click handlers read Control.Name and pass it to
' CreatDynamicItems or FillData. Tax-column edits go through _taxEditor and CommitComboPick, then
' ClcTaxAndDiscountGv. Panels are rebuilt through DisposeChildren, which frees the old buttons
' together with their images and fonts.
Imports System.Data.SqlClient
Imports SELNOLOR
Imports DA_POS
Imports ApexSerialEcr
Partial Public Class Frm_Purchase
  Inherits Frm_Design

  ''' <summary>
  ''' Opens the invoice search dialog and copies the chosen invoice's header into the combos before
  ''' Search loads its lines. SumTotal runs after the lines are in, so the totals match the loaded
  ''' grid. IsUpdate and the visible delete button mark the form as editing an existing invoice.
  ''' </summary>
  Private Sub Btn_SearchInvoice_Click(sender As Object, e As EventArgs) Handles Btn_SearchInvoice.Click
    Try
      Dim frm As New Frm_SearchInvoicePurchase()
      ScreenChrome.ShowDialogFit(frm, Me)
      If frm.DialogResult = Windows.Forms.DialogResult.OK Then
        ' A type ID of zero or less leaves the current transaction type as it is.
        If frm.PurchaseTypeID > 0 Then Cmb_Traans.SelectedValue = frm.PurchaseTypeID
        Cmb_PointNo.SelectedValue = frm.PointNo
        Cmb_Supplier.SelectedValue = frm.SupplierID
        Cmb_Users.SelectedValue = frm.UserID
        Cmb_Branch.SelectedValue = frm.BranchID
        Cmb_Warehouse.SelectedValue = frm.StoreID
        Cmb_CurrancyID.SelectedValue = frm.CurrancyID
        Dtp_Date.Value = frm.InvoiceDate
        Txt_SupplierInvoiceNumber.Text = frm.SupplierInvoiceNumber
        Lbl_ٍSupplierInvoiceNo.Text = frm.InvoiceID
        Search(Lbl_ٍSupplierInvoiceNo.Text.Trim())
        SumTotal()
        If frm.InvoiceWithTax = 1 Then
          RB_InvoiceWithoutTax.Checked = True
        Else
          RB_InvoiceWithTax.Checked = True
        End If
        btn_DeleteInvoice.Visible = True
        IsUpdate = True
      End If
    Catch ex As Exception
      Log_Error(Me.Text, "Btn_addProducts_Click", ex)
    End Try
  End Sub

  ''' <summary>
  ''' The button's own text holds the toggle state: "+" shows the shortcut box and moves the button
  ''' to x=104, "-" hides the box and moves it back to x=3.
  ''' </summary>
  Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
    If Button1.Text = "+" Then
      GB_ShortCut.Visible = True
      Button1.Location = New Point(104, 10)
      Button1.Text = "-"
    Else
      GB_ShortCut.Visible = False
      Button1.Location = New Point(3, 10)
      Button1.Text = "+"
    End If

  End Sub

  Private Sub Btn_Opendrawer_Click(sender As Object, e As EventArgs) Handles Btn_Opendrawer.Click
    OpenCashdrawer()
  End Sub
  ''' <summary>
  ''' One button does two jobs. With lines in the grid it holds them, and with an empty grid it
  ''' opens the held list to recall one.
  ''' </summary>
  Private Sub Btn_HoldInvoice_Click(sender As Object, e As EventArgs) Handles Btn_HoldInvoice.Click
    TotalAndChangeVisible(False)
    If gv_data.Rows.Count() > 0 Then
      ' EndEdit commits any cell still being typed, so the held table includes it.
      gv_data.EndEdit()
      Using frm As New Frm_PurchaseHold
        frm.IsUsed = False
        ' The current holdID is passed along, so a recalled hold is known when it is held again.
        frm.RecalledHoldID = holdID
        frm.DtDetailsInvoice = gv_data.DataSource
        frm.Total = Val(Lbl_Total.Text)
        frm.StoreID = PublicFunctions.ToInt(Cmb_Warehouse.SelectedValue, 0)
        frm.SupplierID = PublicFunctions.ToInt(Cmb_Supplier.SelectedValue, 0)
        frm.HoldWithoutWindow(Me)
        If frm.DialogResult = DialogResult.OK Then
          ' After a hold succeeds, holdID goes back to "-1" so the next invoice does not count as
          ' recalled.
          holdID = "-1"
          IsClear()
          Toast.Success(Me, UiText.T("عُلّقت الفاتورة برقم ") & frm.HoldID)
        End If
      End Using
    Else
      Using frm As New Frm_PurchaseHold
        frm.IsUsed = True
        frm.ShowDialog(Me)
        If frm.DialogResult = DialogResult.OK Then

          If frm.DtHold.Rows.Count > 0 Then
            ' With AutoGenerateColumns off, the grid keeps its designed columns when it is bound
            ' to the rebuilt table.
            gv_data.AutoGenerateColumns = False
            gv_data.DataSource = HeldLinesToGrid(frm.DtHold)
            holdID = frm.HoldID
            Cmb_Supplier.SelectedValue = frm.SupplierID
            Cmb_Warehouse.SelectedValue = frm.StoreID
            SumTotal()
          End If
        End If
      End Using
    End If
  End Sub

  ''' <summary>
  ''' Copies held lines into a fresh GetTable() layout, filling only the columns both tables share.
  ''' Each value is converted to the target column's type, and DBNull values are skipped so those
  ''' cells keep the new row's defaults.
  ''' </summary>
  Private Function HeldLinesToGrid(ByVal lines As DataTable) As DataTable
    Dim dtProductsDetails As DataTable
    dtProductsDetails = GetTable()
    For Each row As DataRow In lines.Rows
      Dim newRow As DataRow = dtProductsDetails.NewRow()

      For Each col As DataColumn In dtProductsDetails.Columns
        If lines.Columns.Contains(col.ColumnName) AndAlso Not IsDBNull(row(col.ColumnName)) Then
          newRow(col) = Convert.ChangeType(row(col.ColumnName), col.DataType)
        End If
      Next

      ' The grid's ID column comes from the held ProductID. For example, a held row with ProductID
      ' 15 becomes a line with ID 15 and SInvoiceID -1.
      newRow("ID") = row("ProductID")
      newRow("SInvoiceID") = -1

      dtProductsDetails.Rows.Add(newRow)
    Next
    Return dtProductsDetails
  End Function

  Private Sub btn_DeleteInvoice_Click(sender As Object, e As EventArgs) Handles btn_DeleteInvoice.Click

    If gv_data.Rows.Count > 0 Then
      Obj_BR_MasterPurchase = New BR_MasterPurchase()
      Obj_DA_MasterPurchase = New DA_MasterPurchase
      Try
        ' If the label shows the same value GetMaxID returns, deletion stops with a "no data"
        ' message before any confirmation is asked.
        If Lbl_ٍSupplierInvoiceNo.Text = Obj_DA_MasterPurchase.GetMaxID Then
          lbl_Error.ForeColor = Color.Green
          lbl_Error.Text = ResManager.GetString("NoDataForDelete")
          ErrorControls.SetError(btn_DeleteInvoice, ResManager.GetString("NoDataForDelete"))
          Dim frm As New Frm_Message(ResManager.GetString("NoDataForDelete"), ResManager.GetString("Delete"), False, "", False)
          frm.ShowDialog()
          Exit Sub
        End If
        If MessageBox.Show(ResManager.GetString("SureOfTheDelete"), ResManager.GetString("ConfirmDeletion"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
          Dim InvID As Integer = Val(Lbl_ٍSupplierInvoiceNo.Text)

          ' (شراء أو مرتجع -- رجّع المخزون لنفس المصدر تلقائيًا في D.A)
          Dim delRes = Obj_DA_MasterPurchase.DeleteWithStock(InvID, AppSession.UserID)
          ' DeleteWithStock's result picks the accounting reversal: 1 reverses a PURCHASE posting
          ' and 2 a PURCHASE_RETURN posting. Any other value posts nothing, but the success
          ' message is still shown.
          If delRes = 1 Then
            AccountingPosting.ReverseSource("PURCHASE", InvID, Frm_Login.BranchNumber)
          ElseIf delRes = 2 Then
            AccountingPosting.ReverseSource("PURCHASE_RETURN", InvID, Frm_Login.BranchNumber)
          End If
          lbl_Error.ForeColor = Color.Green
          lbl_Error.Text = ResManager.GetString("DeleteDone")
          Dim frm As New Frm_Message(ResManager.GetString("DeleteDone"), ResManager.GetString("Delete"), False, "", False)
          frm.ShowDialog()

          ' IsClear runs only after the delete and reversal, so a thrown exception leaves the
          ' invoice on screen with the red error text.
          IsClear()
        End If
      Catch ex As Exception
        Log_Error(Text, "DeleteInvoice", ex)
        lbl_Error.ForeColor = Color.Red
        lbl_Error.Text = UiText.T("تعذّر الحذف: ") & ex.Message
      End Try
    End If
  End Sub

  Private Sub Btn_HideCalc_Click(sender As Object, e As EventArgs) Handles Btn_HideCalc.Click
    txt_Calc.Text = ""
    Gb_Calc.Visible = False
    Gb_Calc.Hide()
  End Sub
  ''' <summary>
  ''' Rebuilds the group panel from the active groups. Layout is suspended while the old buttons are
  ''' disposed and the new ones are added in one AddRange, so the panel lays out once rather than
  ''' per button.
  ''' </summary>
  Public Sub CreatDynamicGroup()

    Pnl_GroupItems.SuspendLayout()
    DisposeChildren(Pnl_GroupItems)

    Dim DA As New DA_POS.DA_GroupItems
    Dim Dt As DataTable
    Dt = DA.GetItemsGroupIsActive()

    ' إعداد ألوان النظام
    Dim ThemeColor As Color = Color.FromArgb(CInt(My.Settings("SystemColor")))
    Dim TextColor As Color = Color.FromArgb(CInt(My.Settings("TextColor")))

    Dim lstControls As New List(Of Control)

    For Each DR In Dt.Rows
      Dim ID As String = DR("ID").ToString()
      Dim GroupName As String = DR("ItemsGroupName").ToString()

      Dim ButtonItems As New Button
      With ButtonItems
        .Width = 95
        .Height = 90
        ' The group ID is kept in Name, and Pnl_GroupItems_Click reads it from there.
        .Name = ID
        .Cursor = Cursors.Hand
        .FlatStyle = FlatStyle.Flat
        .BackColor = Color.White
        .Text = ""
      End With

      ' تعيين الصورة
      Dim img As Image
      ' A null or unreadable image falls back to the built-in group picture, so every button gets
      ' a background.
      If IsDBNull(DR("GroupImage")) OrElse DR("GroupImage") Is Nothing Then
        img = My.Resources.Groups
      Else

        img = PublicFunctions.StreamToImage(DR("GroupImage"), Me.Text)
        If img Is Nothing Then
          img = My.Resources.Groups
        End If
      End If

      With ButtonItems
        .BackgroundImage = img
        .BackgroundImageLayout = ImageLayout.Stretch
        .FlatAppearance.BorderSize = 0
      End With

      ' اسم المجموعة كـ Label سفلي لكن يقبل الضغط
      ' --- Label اسم المجموعة ---
      If GroupName.Contains("-") = False Then

        Dim LabelName As New Label With {
    .Text = GroupName,
    .Dock = DockStyle.Bottom,
    .Height = 18,
    .TextAlign = ContentAlignment.MiddleCenter,
    .Font = New Font("Segoe UI", 9, FontStyle.Bold),
    .ForeColor = TextColor,
    .BackColor = ThemeColor
    }

        ' إضافة الليبل للزر
        ButtonItems.Controls.Add(LabelName)

        ' إسناد حدث النقر للـ Label
        AddHandler LabelName.Click, AddressOf Pnl_GroupItems_Click

      End If

      ' إسناد حدث الضغط مباشرة على الزر
      AddHandler ButtonItems.Click, AddressOf Pnl_GroupItems_Click

      lstControls.Add(ButtonItems)
    Next

    ' إضافة كل الأزرار دفعة واحدة
    Pnl_GroupItems.Controls.AddRange(lstControls.ToArray())
    Pnl_GroupItems.ResumeLayout(True)
    ' SaleCards.Fit runs after ResumeLayout, once the buttons are in the panel.
    SaleCards.Fit(Pnl_GroupItems, True)
    ' إعدادات Flow Panel
    With Pnl_GroupItems
      .AutoScroll = True
      .WrapContents = True
      .BackColor = Color.White
    End With
  End Sub
  ''' <summary>
  ''' Rebuilds the item panel with the active products of one group whose ProductType is 2. Each
  ''' product becomes a button holding a picture and a price label.
  ''' </summary>
  Public Sub CreatDynamicItems(GroupID As Object)

    Pnl_Items.SuspendLayout()
    DisposeChildren(Pnl_Items)

    Dim dt = (New DA_POS.DA_Products).GetProductsByProductsGroup(
    (New SELNOLOR.BR_Products With {
        .ProductsGroup = GroupID,
        .IsActive = True,
        .ProductType = 2
    }))

    ' إعداد الألوان
    Dim ThemeColor As Color = Color.FromArgb(CInt(My.Settings("SystemColor")))
    Dim TextColor As Color = Color.FromArgb(CInt(My.Settings("TextColor")))
    Dim controls As New List(Of Control)

    For Each DR As DataRow In dt.Rows
      Dim Barcode As String = DR("ProductBarcode").ToString()
      Dim ProductName As String = DR("ProductName").ToString()
      Dim SellPrice As Double = 0
      ' If the price cannot be parsed, SellPrice stays 0 and the card shows "0.000 JD". A price of
      ' 1.5 shows as "1.500 JD" because of the N3 format.
      Double.TryParse(DR("SellPrice").ToString(), SellPrice)

      ' ====== زر ======
      Dim ButtonItems As New Button With {
            .Width = 95,
            .Height = 120,
            .Name = Barcode,
            .FlatStyle = FlatStyle.Flat,
            .Cursor = Cursors.Hand,
            .BackColor = Color.White,
            .Text = "",
            .Padding = New Padding(1)
        }
      ButtonItems.FlatAppearance.BorderSize = 1
      ButtonItems.FlatAppearance.BorderColor = Color.LightGray

      ' ====== Label السعر ======
      Dim lblPrice As New Label With {
            .Text = $"{SellPrice.ToString("N3")} JD",
            .Dock = DockStyle.Top,
            .Height = 18,
            .TextAlign = ContentAlignment.MiddleCenter,
            .Font = New Font("Segoe UI", 10, FontStyle.Bold),
            .BackColor = ThemeColor,
            .ForeColor = TextColor
        }

      ' ====== الصورة ======
      Dim img As Image
      If IsDBNull(DR("Items")) OrElse DR("Items") Is Nothing Then
        img = My.Resources.items
      Else
        img = PublicFunctions.StreamToImage(DR("Items"), Me.Text)
        If img Is Nothing Then
          img = My.Resources.items
        End If
      End If

      ' ====== CoverPicture ======
      Dim coverPicture As New CoverPicture With {
            .Dock = DockStyle.Fill,
            .BackColor = Color.White
        }
      coverPicture.Image = img

      ' ====== اختصار ======
      If ProductName.Length > 20 Then ProductName = ProductName.Substring(0, 20) & "..."
      coverPicture.Caption = ProductName

      ' ====== Events واحد مشترك ======
      AddHandler ButtonItems.Click, AddressOf Item_Click
      ' The picture and the label fill most of the button, so they share the button's handler, and
      ' a click anywhere on the card reaches Item_Click.
      AddHandler coverPicture.Click, AddressOf Item_Click
      AddHandler lblPrice.Click, AddressOf Item_Click

      ' ربط الأدوات
      ButtonItems.Controls.Add(coverPicture)
      ButtonItems.Controls.Add(lblPrice)

      controls.Add(ButtonItems)
    Next

    Pnl_Items.Controls.AddRange(controls.ToArray())
    Pnl_Items.ResumeLayout(True)
    SaleCards.Fit(Pnl_Items, False)
    With Pnl_Items
      .AutoScroll = True
      .WrapContents = True
      .FlowDirection = FlowDirection.LeftToRight
    End With

    ' Focus moves to the panel only when the group has at least one product.
    If Pnl_Items.Controls.Count > 0 Then Pnl_Items.Focus()
  End Sub


  ''' <summary>
  ''' Resolves the clicked button whether the click came from the button itself or from its picture
  ''' or label child. It clears the mark on every other item button, marks this one, and adds the
  ''' product through FillData using the barcode stored in Name.
  ''' </summary>
  Private Sub Item_Click(sender As Object, e As EventArgs)
    Dim ctrl As Control = TryCast(sender, Control)
    If ctrl Is Nothing Then Exit Sub

    Dim btn As Button = If(TypeOf ctrl Is Button, DirectCast(ctrl, Button), TryCast(ctrl.Parent, Button))
    If btn Is Nothing Then Exit Sub

    For Each c As Control In Pnl_Items.Controls
      If TypeOf c Is Button AndAlso Not ReferenceEquals(c, btn) Then
        SaleCards.MarkItem(DirectCast(c, Button), False)
      End If
    Next
    SaleCards.MarkItem(btn, True)

    FillData(btn.Name, False)
  End Sub

  Private Sub Pnl_Items_Click(sender As Object, e As EventArgs)
    Dim btn As New Button
    btn = DirectCast(sender, Button)
    btn.ForeColor = Color.Red
    FillData(btn.Name, False)
  End Sub
  ''' <summary>
  ''' Works with both the group button and its caption label. The label's empty Name makes the
  ''' handler use the parent button's Name instead.
  ''' </summary>
  Private Sub Pnl_GroupItems_Click(sender As Object, e As EventArgs)
    Dim ctrl As Control = TryCast(sender, Control)
    If ctrl Is Nothing Then Exit Sub

    Dim groupID As String = ctrl.Name
    If String.IsNullOrEmpty(groupID) AndAlso ctrl.Parent IsNot Nothing Then
      groupID = ctrl.Parent.Name
    End If

    ' Val turns the ID text into a number, so "7" loads group 7. An empty or non-numeric name
    ' gives 0 and loads nothing.
    If Val(groupID) > 0 Then
      CreatDynamicItems(groupID)
      Txt_Barcode.Focus()
    End If
  End Sub

  ''' <summary>
  ''' The payment form's totals, change and payment type are copied back whatever the dialog
  ''' returns, but the invoice is saved only on OK.
  ''' </summary>
  Private Sub Btn_Payments_Click(sender As Object, e As EventArgs)

    If Val(Lbl_Total.Text) > 0 Then
      Dim frm As New Frm_Payment
      frm.CustomerID = Cmb_Supplier.SelectedValue
      frm.TotalPayment = Lbl_Total.Text
      ScreenChrome.ShowDialogFit(frm, Me)
      PaymentType = frm.PaymentType
      lbl_ValTotal.Text = Val(frm.Total).ToString("0.000")
      lbl_ValChange.Text = Val(frm.Change).ToString("0.000")
      ISChecedCredit = frm.ISChecedCredit
      ' Split amounts are kept only for a Multi payment. Any other payment type resets all three
      ' to 0 so values from an earlier split are not saved.
      If PaymentType = PublicVariables.PaymentType.Multi Then
        Valcash = frm.Valcash
        Valcredit = frm.Valcredit
        Valvisa = frm.Valvisa
      Else
        Valcash = 0
        Valcredit = 0
        Valvisa = 0
      End If

      If frm.DialogResult = Windows.Forms.DialogResult.OK Then
        SaveInvoice()
        TotalAndChangeVisible(True)
      End If
    End If

  End Sub
  ''' <summary>
  ''' Shows or hides the total and change labels together. A hold hides them, and a completed
  ''' payment shows them again.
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
  ''' The arrow text holds the toggle state: "&gt;&gt;" hides the item group box, "&lt;&lt;" shows
  ''' it again.
  ''' </summary>
  Private Sub btn_Move_Click(sender As Object, e As EventArgs) Handles btn_Move.Click
    If btn_Move.Text = ">>" Then
      btn_Move.Text = "<<"
      GB_Items.Visible = False
    Else
      btn_Move.Text = ">>"
      GB_Items.Visible = True
    End If
  End Sub

  Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
    Me.Close()
  End Sub

  ''' <summary>
  ''' An empty grid gets a blank unbound row at index 0. Otherwise a new line is added only when the
  ''' first row has both a barcode and a description value, and then cell 4 of row 0 is selected.
  ''' </summary>
  Private Sub Btn_AddRow_Click(sender As Object, e As EventArgs) Handles Btn_AddRow.Click

    If gv_data.Rows.Count = 0 Then
      gv_data.Rows.Insert(0)
      Exit Sub
    End If

    If Not IsNothing(gv_data.Rows(0).Cells("Col_ProductBarcode").Value) And Not (IsNothing(gv_data.Rows(0).Cells("Col_PtoductsDesc").Value)) Then
      Dim boundTable As DataTable = TryCast(gv_data.DataSource, DataTable)
      If boundTable IsNot Nothing Then
        ' Numbers start at 0 and texts empty, as on an unbound blank line, so the line sums and
        ' the next scan's barcode match and line number do not meet DBNull.
        Dim newLine As DataRow = boundTable.NewRow()
        For Each col As DataColumn In boundTable.Columns
          If col.DataType Is GetType(Double) OrElse col.DataType Is GetType(Integer) Then newLine(col) = 0
          If col.DataType Is GetType(String) Then newLine(col) = ""
        Next
        boundTable.Rows.Add(newLine)
      Else
        ' Without a bound DataTable, the first row's layout is copied instead.
        gv_data.Rows.AddCopy(0)
      End If
      gv_data.Rows(0).Cells(4).Selected = True
    End If
  End Sub

  ''' <summary>
  ''' Paints each data cell in full, then draws only its top and bottom borders in black. Header
  ''' cells (index -1) keep default painting.
  ''' </summary>
  Private Sub gv_data_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles gv_data.CellPainting
    If e.ColumnIndex < 0 OrElse e.RowIndex < 0 Then Return

    ' ارسم الخلفية كاملة (العمودية والأفقية)
    e.Paint(e.CellBounds, DataGridViewPaintParts.All)

    ' ارسم خطوط القطاعين يدويًا
    Dim rect As Rectangle = e.CellBounds
    ' Pens.Black is a shared system pen, so it is not disposed here.
    Dim pen As Pen = Pens.Black

    ' خطوط أفقية أعلى وأسفل
    e.Graphics.DrawLine(pen, rect.Left, rect.Top, rect.Right, rect.Top)
    e.Graphics.DrawLine(pen, rect.Left, rect.Bottom, rect.Right, rect.Bottom)

    ' منع أي رسم إضافي
    e.Handled = True
  End Sub

  ''' <summary>
  ''' A click on column 0 deletes that line and recalculates the totals, and the form is cleared
  ''' once the last line is gone.
  ''' </summary>
  Private Sub gv_data_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles gv_data.CellClick
    If Not GridGuard.IsDataRow(sender, e) Then Exit Sub
    Try
      If e.RowIndex <> -1 Then
        Select Case e.ColumnIndex
          Case 0
            If gv_data.Rows.Count > 0 Then
              gv_data.Rows.RemoveAt(e.RowIndex)
              SumTotal()
              Txt_Barcode.Clear()
              Txt_Barcode.Focus()
            End If
            If gv_data.Rows.Count = 0 Then IsClear()
        End Select

      End If

      ' The numeric columns 6, 7, 8, 9, 12 and 13 switch the grid to cell selection and open the
      ' on-screen calculator. ColIndex remembers which column the typed value belongs to.
      If e.ColumnIndex = 12 Or e.ColumnIndex = 6 Or e.ColumnIndex = 7 Or e.ColumnIndex = 8 Or e.ColumnIndex = 9 Or e.ColumnIndex = 13 Then
        gv_data.SelectionMode = DataGridViewSelectionMode.CellSelect
        gv_data.Rows(e.RowIndex).Cells(e.ColumnIndex).Selected = True

        Gb_Calc.Visible = True
        txt_Calc.Text = ""
        txt_Calc.Focus()
        ColIndex = e.ColumnIndex
      Else
        Gb_Calc.Visible = False
        gv_data.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        gv_data.Rows(e.RowIndex).Selected = True
        Txt_Barcode.Focus()
      End If

    Catch ex As Exception
      Log_Error(Me.Text, "gv_data_CellClick", ex)
    End Try

  End Sub

  ''' <summary>
  ''' The currency combo is bound only when at least one currency row exists. ValueMember and
  ''' DisplayMember are set before DataSource so binding uses them.
  ''' </summary>
  Public Sub Fillcoins()
    Dim DA As New DA_POS.DA_Coins
    Try
      Dim Dt As DataTable = DA.SelectAll
      If Dt.Rows.Count > 0 Then
        Cmb_CurrancyID.ValueMember = "ID"
        Cmb_CurrancyID.DisplayMember = "ArEnCurrencyName"
        Cmb_CurrancyID.DataSource = Dt
      End If
    Catch ex As Exception
      Log_Error(Me.Text, "Fillcoins", ex)
    End Try

  End Sub

  Private Sub gv_data_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles gv_data.CellFormatting
    ' Money columns are shown with varCurrencyDecimalDigit decimals, so 2.5 with 3 digits shows as
    ' "2.500". A value CDec cannot convert, such as DBNull, shows as "0.000".
    If e.ColumnIndex = 6 Or e.ColumnIndex = 7 Or e.ColumnIndex = 8 Or e.ColumnIndex = 9 Or e.ColumnIndex = 11 Or e.ColumnIndex = 12 Or e.ColumnIndex = 13 Or e.ColumnIndex = 14 Then
      Try
        e.Value = CDec(e.Value).ToString("f" & varCurrencyDecimalDigit)
      Catch ex As Exception
        e.Value = ("0.000")
      End Try
      e.FormattingApplied = True
    End If
    ' The tax column shows the tax's rate.
    If e.ColumnIndex = Col_TaxPer.Index Then ShowListText(e, DtTax, "TaxName")
  End Sub

  Private Sub gv_data_TaxEditorShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles gv_data.EditingControlShowing
    ' The tax list opens on the line's tax.
    _taxEditor = ComboEditorOnCell(gv_data, e, Col_TaxPer)
  End Sub

  Private Sub gv_data_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles gv_data.DataError
    Try
      ' The bound int column may refuse the rate as text (7.5): once the picked tax's ID is in, the
      ' edit is closed and the lines follow it.
      If CommitComboPick(gv_data, _taxEditor, e.RowIndex, e.ColumnIndex, Col_TaxPer) Then
        gv_data.CancelEdit()
        ClcTaxAndDiscountGv()
      End If
    Catch ex As Exception
      MessageBox.Show(ex.Message)
    End Try
  End Sub

  ''' <summary>
  ''' Enter on column 14 adds a new line. Enter on the barcode column (4) or the description column
  ''' (5) opens the product search, seeded with that cell's value.
  ''' </summary>
  Private Sub gv_data_KeyDown_1(sender As Object, e As KeyEventArgs) Handles gv_data.KeyDown
    If e.KeyCode = Keys.Enter Then

      If gv_data.CurrentCell Is Nothing Then Exit Sub
      If gv_data.CurrentCell.ColumnIndex = 14 Then
        Me.Btn_AddRow_Click(sender, e)
      End If

      If gv_data.CurrentCell.ColumnIndex = 4 Then
        SearchRecord(gv_data.CurrentRow.Cells("Col_ProductBarcode").Value)
      ElseIf gv_data.CurrentCell.ColumnIndex = 5 Then
        SearchRecord(gv_data.CurrentRow.Cells("Col_PtoductsDesc").Value)
      End If

    End If
  End Sub

  Private Sub gv_data_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles gv_data.CellEndEdit
    ' The picked tax's ID goes in, not the rate that Mono commits.
    CommitComboPick(gv_data, _taxEditor, e.RowIndex, e.ColumnIndex, Col_TaxPer)
    ClcTaxAndDiscountGv()
  End Sub

  ''' <summary>
  ''' Taxes and discounts are recalculated on begin-edit, on mouse click and on end-edit, so the
  ''' totals follow each interaction with the grid.
  ''' </summary>
  Private Sub gv_data_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles gv_data.CellBeginEdit
    ClcTaxAndDiscountGv()
  End Sub

  Private Sub gv_data_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles gv_data.CellMouseClick
    ClcTaxAndDiscountGv()
  End Sub

  Private Sub Btn_Delete_Click_1(sender As Object, e As EventArgs) Handles Btn_Delete.Click
    IsClear()
  End Sub

  ''' <summary>
  ''' Opens the product search for purchases, limited to the selected warehouse (0 if none). Any
  ''' error while it opens or runs is ignored.
  ''' </summary>
  Sub SearchRecord(Search As String)
    Try
      Dim frmSearch As New Frm_SearchProducts(True, "-1")
      frmSearch.SearchAll = Search
      frmSearch.IsPurcahse = True
      frmSearch.StoreID = PublicFunctions.ToInt(Cmb_Warehouse.SelectedValue, 0)
      ScreenChrome.ShowDialogFit(frmSearch, Me)
    Catch ex As Exception
    End Try

  End Sub

  Private Sub Cmb_CurrancyID_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cmb_CurrancyID.SelectedIndexChanged
    Try
      ' CoinsDetails runs first and ChangeValuesByCurrency second. An exception in either is
      ' swallowed, so a change of currency never shows an error.
      CoinsDetails()
      ChangeValuesByCurrency()
    Catch ex As Exception

    End Try

  End Sub
  ''' <summary>
  ''' Frees a control tree that was built here. The children are copied into an array before Clear,
  ''' so the loop does not iterate a collection that is changing. For example, 3 children give
  ''' old(2), which has 3 slots, and an owner with no children gives an empty array, so nothing
  ''' happens.
  ''' </summary>
  Private Sub DisposeChildren(ByVal owner As Control)
    Dim old(owner.Controls.Count - 1) As Control
    owner.Controls.CopyTo(old, 0)
    owner.Controls.Clear()
    For Each c As Control In old
      ' Grandchildren are freed first, so each picture and label inside a button is released
      ' before the button itself.
      DisposeChildren(c)
      ' Images and fonts are read before Dispose, because they are not released with the control
      ' and must be freed separately.
      Dim bg As Image = c.BackgroundImage
      Dim cp As CoverPicture = TryCast(c, CoverPicture)
      Dim pic As Image = If(cp IsNot Nothing, cp.Image, Nothing)
      ' A label's font is disposed only when it is its own object. A font shared with the owner
      ' would otherwise be disposed while the owner still uses it.
      Dim fnt As Font = If(TypeOf c Is Label AndAlso Not ReferenceEquals(c.Font, owner.Font), c.Font, Nothing)
      c.Dispose()
      If bg IsNot Nothing Then bg.Dispose()
      If pic IsNot Nothing Then pic.Dispose()
      If fnt IsNot Nothing Then fnt.Dispose()
    Next
  End Sub

End Class
