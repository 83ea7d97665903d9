''' <summary>
''' Lets the user pick products of product type 1 from a grid, adjust their quantities on an
''' on-screen number pad, and add the picked products as detail lines of the hold invoice whose ID
''' is TableID. Load styles the controls, creates the pickedRowIndexes table and binds the product
''' list. Mouse events on the grid record row indexes and toggle row selection. Clicking column 5
''' opens the pad, whose digit and dot buttons build a string in txt_Calc that Done writes into the
''' current row's Col_Qty. Complete stamps the invoice's end date, copies every selected row into
''' dtDetails, inserts one detail record per copied row, and closes the form. TableID must be set
''' before Complete is clicked.
''' </summary>
Public Class Frm_Disposables
    ''' <summary>
    ''' Column index recorded when the pad is opened; Done writes a quantity only while it equals 5,
    ''' and it stays 0 until a column-5 cell is clicked.
    ''' </summary>
    Private ColIndex As Integer
    ''' <summary>
    ''' Maximum character count of txt_Calc, including the decimal point; it is public, so the
    ''' caller can change it before the pad is used.
    ''' </summary>
    Public oklength As Integer = 8
    Private IsLoad As Boolean = False
    ''' <summary>
    ''' Used both as the hold invoice ID whose end date is updated and as SInvoiceID on every
    ''' inserted detail line.
    ''' </summary>
    Public Property TableID() As String = ""
    Private Sub Frm_Disposables_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim completeImage As System.Drawing.Image = My.Resources.complete
        ' Resized to 150 by 150 pixels so the button shows a fixed-size icon above its caption.
        Dim buttonImage As System.Drawing.Image = New Bitmap(completeImage, New Size(150, 150))
        Btn_Complete.Image = buttonImage
        Btn_Complete.TextImageRelation = TextImageRelation.ImageAboveText
        FillColor()
        ' pickedRowIndexes must exist before any grid mouse event fires, so it is built here
        ' before the grid is bound.
        createTempTable()
        Dim _Products As New SELNOLOR.BR_Products
        _Products.ProductType = 1
        Dim _DA_Products As New DA_POS.DA_Products
        Dim _dtProducts As DataTable = _DA_Products.GetProductsByProductType(_Products)
        ' With no rows the grid is left unbound, so Complete later finds no DataSource and no
        ' selected rows.
        If _dtProducts.Rows.Count > 0 Then
            gv_data.DataSource = _dtProducts
            ' Binding selects the first row by default; clearing it means Complete only saves rows
            ' the user actually picked.
            gv_data.Rows(0).Selected = False
        End If

    End Sub
    Sub FillColor()
        ' The settings values are read as text and turned back into an integer ARGB value by
        ' implicit conversion before FromArgb uses them.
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

        gv_data.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(My.Settings.Item("SystemColor").ToString)
        gv_data.ColumnHeadersDefaultCellStyle.ForeColor = Color.FromArgb(My.Settings.Item("TextColor").ToString)
        ' Body and row-header text is forced to black, so only the column headers follow the
        ' configured text colour.
        gv_data.RowHeadersDefaultCellStyle.ForeColor = System.Drawing.Color.Black
        gv_data.DefaultCellStyle.ForeColor = System.Drawing.Color.Black
    End Sub
    ''' <summary>
    ''' Filled by Complete with the rows that were saved, so the caller can still read them after
    ''' the form closes.
    ''' </summary>
    Public Property dtDetails As DataTable = New DataTable
    Private Sub Btn_Complete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Complete.Click
        'End Standard operation 
        Dim hold = New SELNOLOR.BR_HoldInvoice
        hold.ID = TableID
        hold.EndDate = Now
        Dim holdDa = New DA_POS.DA_HoldInvoice
        holdDa.UpdateStandardOperationEndDate(hold)
        Dim dtSource As DataTable = TryCast(gv_data.DataSource, DataTable)
        ' Clone copies only the columns of the bound table, not its rows, so dtDetails starts
        ' empty with the same schema.
        dtDetails = If(dtSource Is Nothing, New DataTable, dtSource.Clone)
        For y As Integer = 0 To gv_data.Rows.Count - 1
            If gv_data.Rows(y).Selected = True Then
                Dim dr = dtDetails.NewRow()
                ' Values come from the grid cells, so a quantity changed through the pad is what
                ' gets saved.
                dr("ID") = gv_data.Rows(y).Cells("Col_ID").Value
                dr("ProductsGroup") = gv_data.Rows(y).Cells("Col_ProductsGroup").Value
                dr("ProductBarcode") = gv_data.Rows(y).Cells("Col_Barcode").Value
                dr("ItemName") = gv_data.Rows(y).Cells("Col_ItemName").Value
                dr("Tax") = gv_data.Rows(y).Cells("Col_Tax").Value
                dr("Qty") = gv_data.Rows(y).Cells("Col_Qty").Value
                dr("Cost") = gv_data.Rows(y).Cells("Col_Cost").Value
                dr("SellPrice") = gv_data.Rows(y).Cells("Col_SellPrice").Value
                ' Inserting at position 0 reverses the grid order: selected grid rows 1, 3 and 4
                ' end up in dtDetails as 4, 3, 1.
                dtDetails.Rows.InsertAt(dr, 0)
            End If
        Next

        For I As Integer = 0 To dtDetails.Rows.Count - 1
            Dim DetailsHoldInvoice As New SELNOLOR.BR_DetailsHold
            DetailsHoldInvoice.SInvoiceID = TableID
            DetailsHoldInvoice.SPrintNo = 0
            DetailsHoldInvoice.SBranchID = Frm_Login.BranchNumber
            DetailsHoldInvoice.ProductBarcode = dtDetails.Rows(I)("ProductBarcode")
            DetailsHoldInvoice.Price = dtDetails.Rows(I)("SellPrice")
            DetailsHoldInvoice.Qty = dtDetails.Rows(I)("Qty")
            DetailsHoldInvoice.ProductCost = 0
            DetailsHoldInvoice.DiscountPer = 0
            DetailsHoldInvoice.TaxPer = dtDetails.Rows(I)("Tax")
            DetailsHoldInvoice.TaxValue = 0
            DetailsHoldInvoice.serial = 0
            DetailsHoldInvoice.PtoductsDesc = dtDetails.Rows(I)("ItemName")
            DetailsHoldInvoice.ServicePer = 0
            DetailsHoldInvoice.GroupID = dtDetails.Rows(I)("ProductsGroup")
            DetailsHoldInvoice.SellPrice = dtDetails.Rows(I)("SellPrice")
            Dim _DA_DetailsHold As New DA_POS.DA_DetailsHold
            ' The existing detail lines are queried again for every row, so each insert is
            ' numbered after the lines the query returns at that moment.
            Dim _dtDetails As DataTable = _DA_DetailsHold._GetDetails(DetailsHoldInvoice)
            ' For example, with 2 lines already returned, this line gets IndexRow 3.
            DetailsHoldInvoice.IndexRow = _dtDetails.Rows.Count + 1
            DetailsHoldInvoice.OfferQty = 0
            DetailsHoldInvoice.OfferPrice = 0
            ' Line total is quantity times sell price: Qty 2.5 and SellPrice 4 give a Total of 10.
            DetailsHoldInvoice.Total = Convert.ToDouble(dtDetails.Rows(I)("Qty")) * Convert.ToDouble(dtDetails.Rows(I)("SellPrice"))
            DetailsHoldInvoice.Cost = dtDetails.Rows(I)("Cost")
            DetailsHoldInvoice.ReurnQty = 0
            DetailsHoldInvoice.DisVal = 0
            Dim DetailsHoldInvoiceDo As New DA_POS.DA_DetailsHold
            DetailsHoldInvoiceDo.Insert(DetailsHoldInvoice)

        Next
        ' The form closes only after every detail line has been inserted, and the end date has
        ' already been stamped before the first one.
        Me.Close()
    End Sub

    Private Sub gv_data_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles gv_data.CellClick
        If Not GridGuard.IsDataRow(sender, e) Then Return
        Try
            ' Only column 5 opens the pad; clicking any other column hides it without clearing
            ' txt_Calc.
            If e.ColumnIndex = 5 Then
                Gb_Calc.Visible = True
                txt_Calc.Text = ""
                txt_Calc.Focus()
                ColIndex = e.ColumnIndex
            Else
                Gb_Calc.Visible = False
            End If
        Catch ex As Exception
            Log_Error(Me.Text, "gv_Data_CellClick", ex)
        End Try
    End Sub

    Private Sub Btn_One_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_One.Click
        ' The digit is appended only while the text is shorter than oklength, so with 8 at most
        ' eight characters can be entered.
        If txt_Calc.Text.Length < oklength Then txt_Calc.Text += "1"
    End Sub

    Private Sub Btn_Two_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Two.Click
        If txt_Calc.Text.Length < oklength Then txt_Calc.Text += "2"
    End Sub

    Private Sub Btn_Three_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Three.Click
        If txt_Calc.Text.Length < oklength Then txt_Calc.Text += "3"
    End Sub

    Private Sub Btn_Four_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Four.Click
        If txt_Calc.Text.Length < oklength Then txt_Calc.Text += "4"
    End Sub

    Private Sub Btn_Five_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Five.Click
        If txt_Calc.Text.Length < oklength Then txt_Calc.Text += "5"
    End Sub

    Private Sub Btn_Six_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Six.Click
        If txt_Calc.Text.Length < oklength Then txt_Calc.Text += "6"
    End Sub

    Private Sub Btn_Seven_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Seven.Click
        If txt_Calc.Text.Length < oklength Then txt_Calc.Text += "7"
    End Sub

    Private Sub Btn_eight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_eight.Click
        If txt_Calc.Text.Length < oklength Then txt_Calc.Text += "8"
    End Sub

    Private Sub Btn_nine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_nine.Click
        If txt_Calc.Text.Length < oklength Then txt_Calc.Text += "9"
    End Sub

    Private Sub Btn_Zero_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Zero.Click
        If txt_Calc.Text.Length < oklength Then txt_Calc.Text += "0"
    End Sub

    Private Sub Btn_BackSpace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_BackSpace.Click
        ' Removes the last character; an empty box is left as it is.
        If Not txt_Calc.Text.Length = 0 Then txt_Calc.Text = txt_Calc.Text.Substring(0, txt_Calc.Text.Length - 1)
    End Sub

    Private Sub Btn_Dot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Dot.Click
        If txt_Calc.Text.Length < oklength Then
            ' A dot typed first becomes "0.", and the Contains check then stops a second point
            ' from being added.
            If txt_Calc.Text = "" Then txt_Calc.Text = "0."
            If Not txt_Calc.Text.Contains(".") Then _
                txt_Calc.Text += "."
        End If
    End Sub

    Private Sub Btn_Done_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Done.Click
        If gv_data.Rows.Count > 0 Then
            ' Val of an empty string or "0." is 0, so Done with no usable number changes nothing
            ' and only closes the pad.
            If Val(txt_Calc.Text) <> 0 Then

                If ColIndex = 5 Then
                    ' Rounded to three decimals, so an entry of 1.23456 is stored as 1.235.
                    gv_data.CurrentRow.Cells("Col_Qty").Value = Math.Round(CDec(txt_Calc.Text), 3)
                End If
            End If
        End If
        txt_Calc.Text = ""
        Gb_Calc.Visible = False
    End Sub
    Dim pickedRowIndexes As DataTable
    Dim IsLeav As Boolean = False
    ''' <summary>
    ''' This handles CellMouseUp despite its name, and it runs before MouseClick. Each click stores
    ''' the current row index as text in pickedRowIndexes.
    ''' </summary>
    Private Sub gv_data_CellMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles gv_data.CellMouseUp
        If IsLoad Then
            IsLoad = False
        Else
            ' The index is an integer but the column is typed String, so it is stored as text and
            ' converted back when MouseClick uses it as a row index.
            pickedRowIndexes.Rows.Add(gv_data.CurrentRow.Index)
        End If
    End Sub
    Public Sub createTempTable()
        ' Single string column "Name" holds the row indexes recorded by CellMouseUp.
        pickedRowIndexes = New DataTable("Temp")
        Dim ColName As New DataColumn("Name")
        ColName.DataType = System.Type.GetType("System.String")
        pickedRowIndexes.Columns.Add(ColName)
    End Sub

    Private Sub gv_data_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles gv_data.MouseClick
        If IsLeav Then
            pickedRowIndexes.Clear()
        End If
        For iR As Integer = 0 To pickedRowIndexes.Rows.Count - 1
            ' Each MouseClick flips the Selected state of every index recorded so far, in the
            ' order recorded, so an index stored twice is flipped twice and ends up unchanged;
            ' Complete saves whichever rows are selected afterwards.
            If gv_data.Rows(pickedRowIndexes.Rows(iR)("Name")).Selected = True Then
                gv_data.Rows(pickedRowIndexes.Rows(iR)("Name")).Selected = False
            Else
                gv_data.Rows(pickedRowIndexes.Rows(iR)("Name")).Selected = True
            End If

        Next
        IsLeav = False

    End Sub

    ''' <summary>
    ''' Closes the pad without writing anything to the grid, discarding the typed value.
    ''' </summary>
    Private Sub Btn_HideCalc_Click(sender As Object, e As EventArgs) Handles Btn_HideCalc.Click
        txt_Calc.Text = ""
        Gb_Calc.Visible = False
        Gb_Calc.Hide()
    End Sub
End Class
