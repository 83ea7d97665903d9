' Moves held-order lines from the source table (GV_From, filled from HoldID, named by
' lbl_TableName) to a target table picked in Cmb_Table (GV_To), then saves both tables and closes.
' Lines move whole through the all/selected buttons, or in part through a keypad quantity that
' scales a line's total and tax. Row presses are stored as indexes in
' pressedFromRows/pressedToRows and replayed as selection toggles on the following grid click.
' Btn_Ok_Click adds the GV_To lines to the target hold invoice, deletes and rewrites the source
' lines, updates both hold invoices and passes the moved lines to KitchenTicket. In merge mode
' (CB_Concat checked) only whole-table moves are possible and the source invoice is cleared.
Imports SELNOLOR
Imports DA_POS
Public Class Frm_SplitTables
    ''' <summary>
    ''' LanguageID is chosen from the saved setting (1 gives Arabic, any other value English) before
    ''' ChangeLayoutForm and InitializeComponent run, so both see the chosen language.
    ''' </summary>
    Public Sub New()

        If My.Settings.LanguagID = 1 Then
            LanguageID = Languages.Arabic
        Else
            LanguageID = Languages.English
        End If

        Call ChangeLayoutForm()

        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Source lines for the grid. Each row must have ItemName, SellPrice, Qty, Total,
    ''' ProductBarcode, Price, DiscountPer, TaxPer, TaxValue, serial, GroupID, Cost and IndexRow. It
    ''' must be set before the form loads, because CreateTableA reads it during Load.
    ''' </summary>
    Public Property HoldID As DataTable
    ''' <summary>
    ''' Total, StoreID and CustomerID are not recalculated here. They are written unchanged into
    ''' each hold-invoice update that Btn_Ok_Click makes for both tables.
    ''' </summary>
    Public Property Total As Double = 0
    Public Property StoreID As Integer = 0
    Public Property CustomerID As Integer = 0

    Dim TableA As DataTable
    Private Sub Btn_Close_Click(sender As Object, e As EventArgs)
        Close()
    End Sub

    Sub IsClear()

    End Sub

    Sub FillColor()

    End Sub

    ''' <summary>
    ''' When one of the skip flags is True, the next row press on that grid is not recorded and the
    ''' flag resets to False.
    ''' </summary>
    Dim skipNextFromPress As Boolean = False
    Dim skipNextToPress As Boolean = False
    ''' <summary>
    ''' Column index of the last press on GV_From, set on every press including header presses.
    ''' </summary>
    Dim ColIndex = 0
    ''' <summary>
    ''' When True, the next MouseClick on that grid empties the recorded presses before toggling.
    ''' </summary>
    Dim clearFromPresses As Boolean = False
    Dim clearToPresses As Boolean = False
    Private Sub Frm_SplitTables_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' In merge mode the selected-move and move-back buttons are disabled, and
        ' GV_From_CellMouseDown returns at once. Btn_FromAll is then the only way to fill GV_To,
        ' so whole tables are merged.
        If CB_Concat.Checked Then
            Fill_Table(True)
            Btn_ToSelect.Enabled = False
            Btn_ToAll.Enabled = False
            Btn_FromSelect.Enabled = False
        Else
            Fill_Table(False)
            Btn_ToSelect.Enabled = True
            Btn_ToAll.Enabled = True
            Btn_FromSelect.Enabled = True
        End If
        FillColor()
        IsClear()
        ' CreateTableA fills GV_From from HoldID. createTempTable must have run before any row
        ' press, because both CellMouseDown handlers add rows to the tables it creates.
        CreateTableA()
        createTempTable()
    End Sub

    ''' <summary>
    ''' Loads the hold invoices whose status matches Status. Cmb_Table shows the ID column, and
    ''' Btn_Ok_Click uses that displayed text as the target invoice ID.
    ''' </summary>
    Sub Fill_Table(Status As Boolean)
        Dim DA_HoldInvoice As New DA_HoldInvoice

        Dim tbl = DA_HoldInvoice.SelectByStatus(Status)
        Cmb_Table.ValueMember = "No"
        Cmb_Table.DisplayMember = "ID"
        Cmb_Table.DataSource = tbl

    End Sub

    Sub CreateTableA()
        TableA = New DataTable("TableA")
        Dim ItemName = New DataColumn("ItemName")
        ItemName.DataType = System.Type.GetType("System.String")
        TableA.Columns.Add(ItemName)
        Dim SellPrice = New DataColumn("SellPrice")
        SellPrice.DataType = System.Type.GetType("System.Double")
        TableA.Columns.Add(SellPrice)
        Dim Qty = New DataColumn("Qty")
        Qty.DataType = System.Type.GetType("System.Double")
        TableA.Columns.Add(Qty)
        Dim Total = New DataColumn("Total")
        Total.DataType = System.Type.GetType("System.Double")
        TableA.Columns.Add(Total)
        ' Each row is added by position, so the grid columns must be in this order, the same order
        ' the Col_ names use elsewhere. The eighth value is DiscountPer times 100, so 0.1 shows as
        ' 10.
        For i = 0 To HoldID.Rows.Count - 1
            GV_From.Rows.Add(HoldID.Rows(i)("ItemName"), HoldID.Rows(i)("SellPrice"), HoldID.Rows(i)("Qty"), HoldID.Rows(i)("Total"), HoldID.Rows(i)("ProductBarcode"), HoldID.Rows(i)("Price"), HoldID.Rows(i)("DiscountPer"), HoldID.Rows(i)("DiscountPer") * 100, HoldID.Rows(i)("TaxPer"), HoldID.Rows(i)("TaxValue"), HoldID.Rows(i)("serial"), HoldID.Rows(i)("GroupID"), HoldID.Rows(i)("Cost"), HoldID.Rows(i)("IndexRow"))
        Next
    End Sub

    ''' <summary>
    ''' A press records the row for the next MouseClick. A press on column 2 (the quantity column)
    ''' of a row that is already selected opens the keypad to move part of each selected row.
    ''' </summary>
    Private Sub GV_From_CellMouseDown(sender As Object, e As DataGridViewCellMouseEventArgs) Handles GV_From.CellMouseDown
        If CB_Concat.Checked Then Exit Sub
        If e.RowIndex <> -1 Then
            If skipNextFromPress = True Then
                skipNextFromPress = False
            Else
                ' Records the pressed row's index so the next MouseClick on the grid can toggle
                ' its selection. skipNextFromPress lets exactly one press skip this.
                pressedFromRows.Rows.Add(GV_From.CurrentRow.Index)
            End If
        End If
        ColIndex = e.ColumnIndex
        If e.RowIndex <> -1 AndAlso GV_From.Rows(e.RowIndex).Selected = True Then
            Dim softSelectedQty As Double
            If e.ColumnIndex = 2 Then
                Dim Frm As New Frm_KeyPad
                Frm.ShowDialog()
                ' A keypad that returns Nothing, or a value that converts to 0 or less, ends the
                ' handler with no change.
                If IsNothing(Frm.ReturnVlue) Then
                    Frm.Dispose()
                    Exit Sub
                End If

                softSelectedQty = ToDouble(Frm.ReturnVlue, 0)
                Frm.Dispose()
                If softSelectedQty <= 0 Then Exit Sub

                ' The loop runs from the bottom up, so RemoveAt(i) only shifts rows already
                ' visited. The typed quantity is applied to each selected row on its own. Rows
                ' whose quantity is 0 or less, or smaller than the typed quantity, are left alone.
                For i As Integer = GV_From.Rows.Count - 1 To 0 Step -1
                    Dim gvRow = GV_From.Rows(i)
                    If gvRow.Selected = False Then
                        Continue For
                    End If
                    Dim originalQty = ToDouble(gvRow.Cells("Col_Qty").Value, 0)
                    If originalQty <= 0 OrElse softSelectedQty > originalQty Then
                        Continue For
                    End If

                    ' Total and tax move in proportion to quantity. For example, with Qty 4, Total
                    ' 40 and Tax 6, typing 1 gives ratio 0.25, so 1, 10 and 1.5 move and 3, 30 and
                    ' 4.5 stay.
                    Dim ratio As Double = softSelectedQty / originalQty
                    Dim originalRowTotal As Double = ToDouble(gvRow.Cells("Col_Total").Value, 0)
                    Dim originalTaxValue As Double = ToDouble(gvRow.Cells("Col_TaxValue").Value, 0)

                    Dim rowTotal As Double = originalRowTotal * ratio
                    Dim rowTaxValue As Double = originalTaxValue * ratio

                    Dim mergedByBarcodePrice As Boolean = False
                    ' A GV_To row with the same barcode and sell price takes the moved quantity,
                    ' total and tax. Only the first match is used. Otherwise a new GV_To row is
                    ' added with the partial values and the other cells copied.
                    For j As Integer = 0 To GV_To.Rows.Count - 1
                        Dim targetRow = GV_To.Rows(j)
                        If Convert.ToString(gvRow.Cells("Col_ProductBarcode").Value) = Convert.ToString(targetRow.Cells("Col_ProductBarcode1").Value) AndAlso
                           ToDouble(gvRow.Cells("Col_SellPrice").Value, 0) = ToDouble(targetRow.Cells("Col_SellPrice1").Value, 0) Then
                            targetRow.Cells("Col_Qty1").Value = ToDouble(targetRow.Cells("Col_Qty1").Value, 0) + softSelectedQty
                            targetRow.Cells("Col_Total1").Value = ToDouble(targetRow.Cells("Col_Total1").Value, 0) + rowTotal
                            targetRow.Cells("Col_TaxValue1").Value = ToDouble(targetRow.Cells("Col_TaxValue1").Value, 0) + rowTaxValue
                            mergedByBarcodePrice = True
                            Exit For
                        End If
                    Next

                    If Not mergedByBarcodePrice Then
                        GV_To.Rows.Add(gvRow.Cells("Col_ItemName").Value,
                               gvRow.Cells("Col_SellPrice").Value,
                               softSelectedQty,
                               rowTotal,
                               gvRow.Cells("Col_ProductBarcode").Value,
                               gvRow.Cells("Col_Price").Value,
                               gvRow.Cells("Col_DiscountPer").Value,
                               gvRow.Cells("Col_DisVal").Value,
                               gvRow.Cells("Col_TaxPer").Value,
                               rowTaxValue,
                               gvRow.Cells("Col_serial").Value,
                               gvRow.Cells("Col_GroupID").Value,
                               gvRow.Cells("Col_Cost").Value,
                               gvRow.Cells("Col_IndexRow").Value)
                    End If

                    ' Moving the full quantity removes the source row. Moving less leaves the
                    ' remainder in place.
                    If softSelectedQty = originalQty Then
                        GV_From.Rows.RemoveAt(i)
                    Else
                        gvRow.Cells("Col_Qty").Value = originalQty - softSelectedQty
                        gvRow.Cells("Col_Total").Value = originalRowTotal - rowTotal
                        gvRow.Cells("Col_TaxValue").Value = originalTaxValue - rowTaxValue
                    End If
                Next
            End If
        End If

    End Sub

    ''' <summary>
    ''' Records presses on GV_To for GV_To_MouseClick. Unlike the source grid, it does not check
    ''' merge mode and never opens the keypad.
    ''' </summary>
    Private Sub GV_To_CellMouseDown(sender As Object, e As DataGridViewCellMouseEventArgs) Handles GV_To.CellMouseDown
        If e.RowIndex <> -1 Then
            If skipNextToPress = True Then
                skipNextToPress = False
            Else
                pressedToRows.Rows.Add(GV_To.CurrentRow.Index)
            End If
        End If
    End Sub

    Dim pressedFromRows As DataTable
    Dim pressedToRows As DataTable
    ''' <summary>
    ''' Both lists keep row indexes as text in a String column named Name, and the click handlers
    ''' read them back with CInt. An index pressed twice is stored twice, so its row flips twice on
    ''' each click and ends unchanged.
    ''' </summary>
    Sub createTempTable()
        pressedFromRows = New DataTable("Temp")
        Dim Name = New DataColumn("Name")
        Name.DataType = System.Type.GetType("System.String")
        pressedFromRows.Columns.Add(Name)

        pressedToRows = New DataTable("Temp")
        Dim Name2 = New DataColumn("Name")
        Name2.DataType = System.Type.GetType("System.String")
        pressedToRows.Columns.Add(Name2)
    End Sub
    Private Sub GV_From_MouseClick(sender As Object, e As MouseEventArgs) Handles GV_From.MouseClick
        ' Each recorded index flips the selection of its row on every click. clearFromPresses set to True
        ' empties the list first.
        If clearFromPresses = True Then pressedFromRows.Clear()
        For i As Integer = 0 To pressedFromRows.Rows.Count - 1
            ' Recorded indexes can point past the end once rows have been moved out. For example,
            ' index 5 is skipped when only 3 rows remain.
            If CInt(pressedFromRows.Rows(i)("Name")) >= GV_From.Rows.Count Then Continue For
            If GV_From.Rows(pressedFromRows.Rows(i)("Name")).Selected = True Then
                GV_From.Rows(pressedFromRows.Rows(i)("Name")).Selected = False
            Else
                GV_From.Rows(pressedFromRows.Rows(i)("Name")).Selected = True
            End If
        Next
        ' Resetting the flag means a clear request empties the list for one click only.
        clearFromPresses = False
    End Sub

    Private Sub GV_To_MouseClick(sender As Object, e As MouseEventArgs) Handles GV_To.MouseClick
        ' Same toggling as GV_From_MouseClick, using the GV_To press list.
        If clearToPresses = True Then pressedToRows.Clear()
        For i As Integer = 0 To pressedToRows.Rows.Count - 1
            If CInt(pressedToRows.Rows(i)("Name")) >= GV_To.Rows.Count Then Continue For
            If GV_To.Rows(pressedToRows.Rows(i)("Name")).Selected = True Then
                GV_To.Rows(pressedToRows.Rows(i)("Name")).Selected = False
            Else
                GV_To.Rows(pressedToRows.Rows(i)("Name")).Selected = True
            End If
        Next
        clearFromPresses = False
    End Sub

    Private Sub btn_Exit_Click(sender As Object, e As EventArgs) Handles btn_Exit.Click
        Close()
    End Sub

    ''' <summary>
    ''' Copies rows one to one and does not merge by barcode the way the keypad path does, so a
    ''' product can appear on two GV_To lines.
    ''' </summary>
    Private Sub Btn_FromAll_Click(sender As Object, e As EventArgs) Handles Btn_FromAll.Click

        For i As Integer = 0 To GV_From.Rows.Count - 1
            GV_To.Rows.Add(GV_From.Rows(i).Cells("Col_ItemName").Value, GV_From.Rows(i).Cells("Col_SellPrice").Value, GV_From.Rows(i).Cells("Col_Qty").Value, GV_From.Rows(i).Cells("Col_Total").Value, GV_From.Rows(i).Cells("Col_ProductBarcode").Value, GV_From.Rows(i).Cells("Col_Price").Value, GV_From.Rows(i).Cells("Col_DiscountPer").Value, GV_From.Rows(i).Cells("Col_DisVal").Value, GV_From.Rows(i).Cells("Col_TaxPer").Value, GV_From.Rows(i).Cells("Col_TaxValue").Value, GV_From.Rows(i).Cells("Col_serial").Value, GV_From.Rows(i).Cells("Col_GroupID").Value, GV_From.Rows(i).Cells("Col_Cost").Value, GV_From.Rows(i).Cells("Col_IndexRow").Value)
        Next
        ' The loop bound is taken once from the starting count, so removing index 0 that many
        ' times empties the grid.
        For i As Integer = 0 To GV_From.Rows.Count - 1
            GV_From.Rows.RemoveAt(0)
        Next
        GV_From.Refresh()
    End Sub

    Private Sub Btn_ToAll_Click(sender As Object, e As EventArgs) Handles Btn_ToAll.Click
        ' Reverse of Btn_FromAll_Click, copying the GV_To columns back into GV_From in the same
        ' positional order.
        For i As Integer = 0 To GV_To.Rows.Count - 1
            GV_From.Rows.Add(GV_To.Rows(i).Cells("Col_ItemName1").Value, GV_To.Rows(i).Cells("Col_SellPrice1").Value, GV_To.Rows(i).Cells("Col_Qty1").Value, GV_To.Rows(i).Cells("Col_Total1").Value, GV_To.Rows(i).Cells("Col_ProductBarcode1").Value, GV_To.Rows(i).Cells("Col_Price1").Value, GV_To.Rows(i).Cells("Col_DiscountPer1").Value, GV_To.Rows(i).Cells("Col_DisVal1").Value, GV_To.Rows(i).Cells("Col_TaxPer1").Value, GV_To.Rows(i).Cells("Col_TaxValue1").Value, GV_To.Rows(i).Cells("Col_serial1").Value, GV_To.Rows(i).Cells("Col_GroupID1").Value, GV_To.Rows(i).Cells("Col_Cost1").Value, GV_To.Rows(i).Cells("Col_IndexRow1").Value)
        Next
        For i As Integer = 0 To GV_To.Rows.Count - 1
            GV_To.Rows.RemoveAt(0)
        Next
        GV_To.Refresh()
    End Sub

    Private Sub Btn_FromSelect_Click(sender As Object, e As EventArgs) Handles Btn_FromSelect.Click
        ' Selected rows are copied in grid order first, then removed by index in a second pass.
        For i As Integer = 0 To GV_From.Rows.Count() - 1
            If (GV_From.Rows(i).Selected = True) Then
                GV_To.Rows.Add(GV_From.Rows(i).Cells("Col_ItemName").Value, GV_From.Rows(i).Cells("Col_SellPrice").Value, GV_From.Rows(i).Cells("Col_Qty").Value, GV_From.Rows(i).Cells("Col_Total").Value, GV_From.Rows(i).Cells("Col_ProductBarcode").Value, GV_From.Rows(i).Cells("Col_Price").Value, GV_From.Rows(i).Cells("Col_DiscountPer").Value, GV_From.Rows(i).Cells("Col_DisVal").Value, GV_From.Rows(i).Cells("Col_TaxPer").Value, GV_From.Rows(i).Cells("Col_TaxValue").Value, GV_From.Rows(i).Cells("Col_serial").Value, GV_From.Rows(i).Cells("Col_GroupID").Value, GV_From.Rows(i).Cells("Col_Cost").Value, GV_From.Rows(i).Cells("Col_IndexRow").Value)
            End If
        Next
        For Each row As DataGridViewRow In GV_From.SelectedRows
            GV_From.Rows.RemoveAt(row.Index)
        Next
    End Sub

    Private Sub Btn_ToSelect_Click(sender As Object, e As EventArgs) Handles Btn_ToSelect.Click
        For i As Integer = 0 To GV_To.Rows.Count() - 1
            If GV_To.Rows(i).Selected Then
                GV_From.Rows.Add(GV_To.Rows(i).Cells("Col_ItemName1").Value, GV_To.Rows(i).Cells("Col_SellPrice1").Value, GV_To.Rows(i).Cells("Col_Qty1").Value, GV_To.Rows(i).Cells("Col_Total1").Value, GV_To.Rows(i).Cells("Col_ProductBarcode1").Value, GV_To.Rows(i).Cells("Col_Price1").Value, GV_To.Rows(i).Cells("Col_DiscountPer1").Value, GV_To.Rows(i).Cells("Col_DisVal1").Value, GV_To.Rows(i).Cells("Col_TaxPer1").Value, GV_To.Rows(i).Cells("Col_TaxValue1").Value, GV_To.Rows(i).Cells("Col_serial1").Value, GV_To.Rows(i).Cells("Col_GroupID1").Value, GV_To.Rows(i).Cells("Col_Cost1").Value, GV_To.Rows(i).Cells("Col_IndexRow1").Value)
            End If
        Next
        For Each row As DataGridViewRow In GV_To.SelectedRows
            GV_To.Rows.RemoveAt(row.Index)
        Next
    End Sub

    Private Sub Btn_Ok_Click(sender As Object, e As EventArgs) Handles Btn_Ok.Click


        ' With nothing in GV_To, only a message is shown. Its wording depends on whether the
        ' action is a merge or a split, and nothing is saved.
        If GV_To.RowCount = 0 Then
            If CB_Concat.Checked Then
                MessageBox.Show(UiText.T("يرجى اختيار المواد المراد دمجها"))
            Else
                MessageBox.Show(UiText.T("يرجى اختيار المواد المراد تقسيمها "))
            End If


        Else
            ' A blank target, or a target equal to the source table name, stops before any data is
            ' written.
            If String.IsNullOrWhiteSpace(Cmb_Table.Text) OrElse
               String.Equals(Cmb_Table.Text, lbl_TableName.Text, StringComparison.Ordinal) Then
                MessageBox.Show(UiText.T("اختر طاولة أخرى غير الطاولة المصدر."))
                Exit Sub
            End If

            ' The moved lines are captured from GV_To before any save, then passed to
            ' KitchenTicket.AfterMove at the end.
            Dim targetLines As New List(Of KitchenTicket.Line)
            For Each row As DataGridViewRow In GV_To.Rows
                targetLines.Add(New KitchenTicket.Line With {
                    .Barcode = Convert.ToString(row.Cells("Col_ProductBarcode1").Value),
                    .Name = Convert.ToString(row.Cells("Col_ItemName1").Value),
                    .GroupID = ToInt(row.Cells("Col_GroupID1").Value, 0),
                    .NewQty = ToDouble(row.Cells("Col_Qty1").Value, 0)
                })
            Next

            Dim BR_DetailsHold As New BR_DetailsHold
            Dim DA_DetailsHold As New DA_DetailsHold
            Dim BR_HoldInvoice As New BR_HoldInvoice
            Dim DA_HoldInvoice As New DA_HoldInvoice

            BR_DetailsHold.SInvoiceID = Cmb_Table.Text
            Dim tblDetails = DA_DetailsHold._GetDetails(BR_DetailsHold)

            ' New target lines continue the target's existing numbering. If the target already has
            ' 3 detail rows, two moved lines get IndexRow 4 and 5.
            Dim FirstIndex = tblDetails.Rows.Count
            For i As Integer = 0 To GV_To.Rows.Count - 1

                ' The same BR_DetailsHold object is reused on each pass, and every field is set
                ' again before each Insert.
                BR_DetailsHold.SInvoiceID = Cmb_Table.Text
                BR_DetailsHold.SPrintNo = 0
                BR_DetailsHold.SBranchID = Frm_Login.BranchNumber
                BR_DetailsHold.ProductBarcode = GV_To.Rows(i).Cells("Col_ProductBarcode1").Value
                BR_DetailsHold.Price = GV_To.Rows(i).Cells("Col_Price1").Value
                BR_DetailsHold.Qty = GV_To.Rows(i).Cells("Col_Qty1").Value

                BR_DetailsHold.ProductCost = 0
                BR_DetailsHold.DiscountPer = GV_To.Rows(i).Cells("Col_DiscountPer1").Value
                ' DisVal is recalculated as DiscountPer times 100 rather than read from the grid's
                ' DisVal cell.
                BR_DetailsHold.DisVal = GV_To.Rows(i).Cells("Col_DiscountPer1").Value * 100
                BR_DetailsHold.TaxPer = GV_To.Rows(i).Cells("Col_TaxPer1").Value
                BR_DetailsHold.TaxValue = GV_To.Rows(i).Cells("Col_TaxValue1").Value
                BR_DetailsHold.serial = GV_To.Rows(i).Cells("Col_serial1").Value
                BR_DetailsHold.PtoductsDesc = GV_To.Rows(i).Cells("Col_ItemName1").Value
                BR_DetailsHold.ServicePer = 0
                BR_DetailsHold.GroupID = GV_To.Rows(i).Cells("Col_GroupID1").Value
                BR_DetailsHold.SellPrice = GV_To.Rows(i).Cells("Col_SellPrice1").Value

                BR_DetailsHold.Cost = CDbl(GV_To.Rows(i).Cells("Col_Cost1").Value)

                BR_DetailsHold.IndexRow = FirstIndex + i + 1

                BR_DetailsHold.OfferQty = 0
                BR_DetailsHold.OfferPrice = 0
                BR_DetailsHold.Total = GV_To.Rows(i).Cells("Col_Total1").Value
                BR_DetailsHold.ReurnQty = 0
                DA_DetailsHold.Insert(BR_DetailsHold)

            Next

            ' The target invoice is marked held and given this form's Total, StoreID and
            ' CustomerID.
            If GV_To.Rows.Count > 0 Then
                BR_HoldInvoice.ID = Cmb_Table.Text
                BR_HoldInvoice.HoldStatus = True
                BR_HoldInvoice.Total = Total
                BR_HoldInvoice.StoreID = StoreID
                BR_HoldInvoice.CustomerID = CustomerID
                DA_HoldInvoice.Update(BR_HoldInvoice)

            End If
            ' Delete Table From 
            BR_DetailsHold = New BR_DetailsHold
            DA_DetailsHold = New DA_DetailsHold
            BR_HoldInvoice = New BR_HoldInvoice
            DA_HoldInvoice = New DA_HoldInvoice

            ' The source table is rewritten from scratch. All its detail rows are deleted and its
            ' invoice set not held, then the rows left in GV_From are inserted again.
            BR_DetailsHold.SInvoiceID = lbl_TableName.Text
            DA_DetailsHold.Delete(BR_DetailsHold)

            BR_HoldInvoice.ID = lbl_TableName.Text
            BR_HoldInvoice.HoldStatus = False
            BR_HoldInvoice.Total = Total
            BR_HoldInvoice.StoreID = StoreID
            BR_HoldInvoice.CustomerID = CustomerID
            DA_HoldInvoice.Update(BR_HoldInvoice)

            For i As Integer = 0 To GV_From.Rows.Count - 1

                BR_DetailsHold.SInvoiceID = lbl_TableName.Text
                BR_DetailsHold.SPrintNo = 0
                BR_DetailsHold.SBranchID = Frm_Login.BranchNumber
                BR_DetailsHold.ProductBarcode = GV_From.Rows(i).Cells("Col_ProductBarcode").Value
                BR_DetailsHold.Price = GV_From.Rows(i).Cells("Col_Price").Value
                BR_DetailsHold.Qty = GV_From.Rows(i).Cells("Col_Qty").Value

                BR_DetailsHold.ProductCost = 0
                BR_DetailsHold.DiscountPer = GV_From.Rows(i).Cells("Col_DiscountPer").Value
                BR_DetailsHold.DisVal = GV_From.Rows(i).Cells("Col_DiscountPer").Value * 100
                BR_DetailsHold.TaxPer = GV_From.Rows(i).Cells("Col_TaxPer").Value
                BR_DetailsHold.TaxValue = GV_From.Rows(i).Cells("Col_TaxValue").Value
                BR_DetailsHold.serial = GV_From.Rows(i).Cells("Col_serial").Value
                BR_DetailsHold.PtoductsDesc = GV_From.Rows(i).Cells("Col_ItemName").Value
                BR_DetailsHold.ServicePer = 0
                BR_DetailsHold.GroupID = GV_From.Rows(i).Cells("Col_GroupID").Value
                BR_DetailsHold.SellPrice = GV_From.Rows(i).Cells("Col_SellPrice").Value
                BR_DetailsHold.Cost = GV_From.Rows(i).Cells("Col_Cost").Value

                ' Lines that stay on the source keep their original IndexRow, so gaps remain where
                ' lines moved away.
                BR_DetailsHold.IndexRow = GV_From.Rows(i).Cells("Col_IndexRow").Value

                BR_DetailsHold.OfferQty = 0
                BR_DetailsHold.OfferPrice = 0
                BR_DetailsHold.Total = GV_From.Rows(i).Cells("Col_Total").Value
                BR_DetailsHold.ReurnQty = 0
                DA_DetailsHold.Insert(BR_DetailsHold)
            Next

            ' The source returns to held status only if it still has lines, so a table emptied by
            ' the split ends with HoldStatus False.
            If GV_From.Rows.Count > 0 Then
                BR_HoldInvoice.ID = lbl_TableName.Text
                BR_HoldInvoice.HoldStatus = True
                BR_HoldInvoice.Total = Total
                BR_HoldInvoice.StoreID = StoreID
                BR_HoldInvoice.CustomerID = CustomerID
                DA_HoldInvoice.Update(BR_HoldInvoice)
            End If

            ' In merge mode the source invoice is updated once more as not held, with -1 for
            ' Total, StoreID and CustomerID.
            If CB_Concat.Checked = True Then
                BR_HoldInvoice = New BR_HoldInvoice
                DA_HoldInvoice = New DA_HoldInvoice
                BR_HoldInvoice.ID = lbl_TableName.Text
                BR_HoldInvoice.HoldStatus = False
                BR_HoldInvoice.Total = -1
                BR_HoldInvoice.StoreID = -1
                BR_HoldInvoice.CustomerID = -1
                DA_HoldInvoice.Update(BR_HoldInvoice)

            End If

            ' Runs only after both tables are saved, with the source name, target name, moved
            ' lines and the merge flag.
            KitchenTicket.AfterMove(lbl_TableName.Text, Cmb_Table.Text, targetLines, CB_Concat.Checked)

            Close()

        End If
    End Sub

    Private Sub GV_From_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles GV_From.CellMouseClick
    End Sub


End Class
