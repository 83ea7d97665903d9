' Shows the customer-facing copy of the current sale: company logo, name and phone, the line items
' in gv_data, and the item count, discount, tax and total labels. The caller pushes rows and
' totals in through FillDataCustomerDisplay, which also shows or hides the form. Grid edits and
' discount-label changes feed back through SumTotal and CalcDiscountGrid, so rows and labels stay
' in step. IsSumming is shared state that stops SumTotal from re-entering itself while it writes
' cells. Load must run before display, because it applies colours, screen position and company
' details.
Imports SELNOLOR
Imports DA_POS
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Drawing.Printing
Public Class Frm_CustomerDisplay


    Public Enum ValidType
        Number = 1
        Srt = 2
        Dob = 3
    End Enum

    ''' <summary>
    ''' Reads company record ID 1 and takes the logo, Arabic name and phone from its first row;
    ''' DBNull becomes no image or an empty string. If that query returns no rows, Rows.Item(0)
    ''' throws. The grid is bound to this table only until the first FillDataCustomerDisplay call
    ''' rebinds it.
    ''' </summary>
    Public Sub FillCompanyInformation()
        Dim Obj_DA_CompanyInformations As New DA_CompanyInformations
        Dim Obj_BR_CompanyInformations As New BR_CompanyInformations
        Dim dt As DataTable
        Obj_BR_CompanyInformations.ID = 1
        dt = Obj_DA_CompanyInformations.SelectByID(Obj_BR_CompanyInformations)
        gv_data.DataSource = dt
        Pic_Logo.Image = PublicFunctions.StreamToImage(IIf(IsDBNull(dt.Rows.Item(0).Item("Logo")), Nothing, dt.Rows.Item(0).Item("Logo")), Me.Text)
        Lbl_CompanyName.Text = IIf(IsDBNull(dt.Rows.Item(0).Item("ArName")), "", dt.Rows.Item(0).Item("ArName"))
        lbl_Phone.Text = IIf(IsDBNull(dt.Rows.Item(0).Item("Phone")), "", dt.Rows.Item(0).Item("Phone"))

    End Sub

    ''' <summary>
    ''' With a table, shows the form, binds the rows and copies the caller's preformatted totals
    ''' into the labels; with Nothing, hides the form and zeroes the labels. Writing Lbl_Discount
    ''' raises TextChanged, so CalcDiscountGrid runs here too.
    ''' </summary>
    Public Sub FillDataCustomerDisplay(dt As DataTable, SelectedRowIndex As Integer, CountItem As String, DISCUNTTOTAL As String, TAXTOTAL As String, Total As String)
        If Not IsNothing(dt) Then
            Me.Show()
            gv_data.DataSource = dt
            ' An out-of-range SelectedRowIndex, such as -1 or a stale index after rows were
            ' removed, is swallowed here, so binding still succeeds.
            Try
                gv_data.Rows(SelectedRowIndex).Selected = True

            Catch ex As Exception

            End Try
            If gv_data.Rows.Count > 0 Then
                Lbl_ProductsNo.Text = CountItem
                Lbl_Discount.Text = DISCUNTTOTAL
                Lbl_Tax.Text = TAXTOTAL
                Lbl_Total.Text = Total
            Else
                Lbl_ProductsNo.Text = "0.0"
                Lbl_Discount.Text = "0.0"
                Lbl_Tax.Text = "0.0"
                Lbl_Total.Text = "0.0"
            End If
        Else
            Me.Hide()
            Lbl_ProductsNo.Text = "0.0"
            Lbl_Discount.Text = "0.0"
            Lbl_Tax.Text = "0.0"
            Lbl_Total.Text = "0.0"
        End If

    End Sub

    ''' <summary>
    ''' Colours are applied before the form is moved to the display coordinates held in
    ''' PublicVariables, and company details are loaded last.
    ''' </summary>
    Private Sub Frm_CustomerDisplay_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        FillColor()

        Me.Location = New Point(PublicVariables.DisplayX, PublicVariables.DisplayY)
        FillCompanyInformation()

    End Sub



    Dim Obj_BR_Products As BR_Products
    Dim Obj_DA_Products As DA_Products
    Property Valcash As Double = 0
    Property Valvisa As Double = 0
    Property Valcredit As Double = 0
    Dim Obj_BR_MasterInvoice As BR_MasterInvoice
    Dim Obj_DA_MasterInvoice As DA_MasterInvoice
    Dim Obj_BR_DetailsInvoice As BR_DetailsInvoice
    Dim Obj_DA_DetailsInvoice As DA_DetailsInvoice
    Dim Obj_BR_HoldInvoice As BR_HoldInvoice
    Dim Obj_DA_HoldInvoice As DA_HoldInvoice
    Dim Obj_BR_DetailsHold As BR_DetailsHold
    Dim Obj_DA_DetailsHold As DA_DetailsHold
    Property PaymentType As Integer = 1
    Public Shared Property holddt As DataTable
    Property VarCurrencyValue As Double = 0
    Property VarCurrencyDecimalDigit As Integer = 0
    ''' <summary>
    ''' IsSumming is true only while SumTotal runs; the Finally block resets it even when a
    ''' conversion throws.
    ''' </summary>
    Private RowIndex As Integer = 0
    Private IsSumming As Boolean = False
    Dim DtPermissions As DataTable
    Public Sub New()


        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    ''' <summary>
    ''' Loads the logged-in user's permission rows into DtPermissions. Any exception leaves
    ''' DtPermissions as it was.
    ''' </summary>
    Public Sub ScreenPermissions()
        Try
            Dim Obj_BR_Users As New BR_Users
            Dim Obj_DA_Users As New DA_Users


            Obj_BR_Users.ID = Frm_Login.SavedUserId
            DtPermissions = Obj_DA_Users.GetUserbyUserPermitionandGroub(Obj_BR_Users)

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Both settings are stored as text and converted to an integer ARGB value for Color.FromArgb;
    ''' row cells are forced to black text whatever the theme.
    ''' </summary>
    Public Sub FillColor()
        Label18.BackColor = Color.FromArgb(My.Settings("SystemColor").ToString)
        Label19.BackColor = Color.FromArgb(My.Settings("SystemColor").ToString)
        Label20.BackColor = Color.FromArgb(My.Settings("SystemColor").ToString)
        Label18.ForeColor = Color.FromArgb(My.Settings("TextColor").ToString)
        Label19.ForeColor = Color.FromArgb(My.Settings("TextColor").ToString)
        Label20.ForeColor = Color.FromArgb(My.Settings("TextColor").ToString)
        gv_data.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(My.Settings("SystemColor").ToString)
        gv_data.ColumnHeadersDefaultCellStyle.ForeColor = Color.FromArgb(My.Settings("TextColor").ToString)
        gv_data.RowHeadersDefaultCellStyle.ForeColor = Color.Black
        gv_data.DefaultCellStyle.ForeColor = Color.Black
    End Sub
    Public Sub GetMaxID()


        Dim Obj_DA_MasterInvoice As New DA_MasterInvoice


    End Sub

    ''' <summary>
    ''' Every cell edit, including the writes made by SumTotal and ChangeValuesByCurrency,
    ''' recalculates the totals.
    ''' </summary>
    Private Sub gv_data_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles gv_data.CellValueChanged


        SumTotal()
    End Sub
    ''' <summary>
    ''' Builds an empty table whose column names and types match the fields UpdateHoldDetails reads
    ''' from each row.
    ''' </summary>
    Function GetTable() As DataTable
        Dim DtDetailsInvoice As New DataTable
        DtDetailsInvoice.Columns.Add("ID", GetType(Integer))
        DtDetailsInvoice.Columns.Add("ProductBarcode", GetType(String))
        DtDetailsInvoice.Columns.Add("ItemName", GetType(String))
        DtDetailsInvoice.Columns.Add("SellPrice", GetType(Double))
        DtDetailsInvoice.Columns.Add("Qty", GetType(Double))
        DtDetailsInvoice.Columns.Add("ReurnQty", GetType(Double))
        DtDetailsInvoice.Columns.Add("Total", GetType(Double))
        DtDetailsInvoice.Columns.Add("Tax", GetType(Double))
        DtDetailsInvoice.Columns.Add("TaxValue", GetType(Double))
        DtDetailsInvoice.Columns.Add("Cost", GetType(Double))
        DtDetailsInvoice.Columns.Add("DiscountPer", GetType(Double))
        DtDetailsInvoice.Columns.Add("GroupID", GetType(Integer))
        DtDetailsInvoice.Columns.Add("SInvoiceID", GetType(Integer))
        DtDetailsInvoice.Columns.Add("SPrintNo", GetType(Integer))
        DtDetailsInvoice.Columns.Add("SBranchID", GetType(Integer))
        DtDetailsInvoice.Columns.Add("Price", GetType(Double))
        DtDetailsInvoice.Columns.Add("ProductCost", GetType(Double))
        DtDetailsInvoice.Columns.Add("TaxPer", GetType(Double))
        DtDetailsInvoice.Columns.Add("serial", GetType(Boolean))
        DtDetailsInvoice.Columns.Add("PtoductsDesc", GetType(String))
        DtDetailsInvoice.Columns.Add("ServicePer", GetType(Double))
        DtDetailsInvoice.Columns.Add("IndexRow", GetType(Integer))
        DtDetailsInvoice.Columns.Add("OfferQty", GetType(Double))
        DtDetailsInvoice.Columns.Add("OfferPrice", GetType(Double))
        DtDetailsInvoice.Columns.Add("Recycle", GetType(Boolean))
        DtDetailsInvoice.Columns.Add("DisVal", GetType(Double))
        Return DtDetailsInvoice
    End Function
    ''' <summary>
    ''' Recomputes the count, total and tax from the grid. Example: row totals 60 and 40 with
    ''' discount 10 give a total of 100 - 10 = 90, rounded to VarCurrencyDecimalDigit places.
    ''' </summary>
    Sub SumTotal()
        If IsSumming Then Exit Sub
        IsSumming = True
        Try

        Lbl_ProductsNo.Text = gv_data.Rows.Count

        Dim SumTotal As Double = 0
        Dim totalTax As Double = 0


        ' Each cell write here raises CellValueChanged, which IsSumming keeps from running SumTotal
        ' again. Each change to Lbl_Discount.Text also runs CalcDiscountGrid.
        For i As Integer = 0 To gv_data.Rows.Count - 1
            SumTotal += Val(gv_data.Rows(i).Cells("Col_Total").Value)
            totalTax += Val(gv_data.Rows(i).Cells("Col_TaxValue").Value)
            ' The label text is converted to a number for this comparison. Each row's share of the
            ' discount is discount / (previous total + discount) times the row total: discount 10,
            ' label total 90 and row total 50 give 10/100 * 50 = 5, stored as DiscountPer 0.05.
            If Lbl_Discount.Text > 0 Then
                gv_data.Rows(i).Cells("Col_DisVal").Value = (CDbl(Lbl_Discount.Text) / (CDbl(Lbl_Total.Text) + CDbl(Lbl_Discount.Text))) * gv_data.Rows(i).Cells("Col_Total").Value
                gv_data.Rows(i).Cells("Col_DiscountPer").Value = gv_data.Rows(i).Cells("Col_DisVal").Value / 100
            Else
                ' With no label discount, row DisVal values are added into the label instead. Once
                ' that makes the label positive, later rows in the same pass take the branch
                ' above.
                Lbl_Discount.Text = Math.Round(CDbl(Lbl_Discount.Text) + gv_data.Rows(i).Cells("Col_DisVal").Value, VarCurrencyDecimalDigit)
            End If
        Next
        ' An empty grid always resets the discount to zero, so the total becomes 0.
        If gv_data.Rows.Count = 0 Then
            Lbl_Discount.Text = 0
        End If
        Lbl_Total.Text = SumTotal
        Lbl_Total.Text = Math.Round(Val(Lbl_Total.Text) - Val(Lbl_Discount.Text), VarCurrencyDecimalDigit)

        Lbl_Tax.Text = totalTax
        Lbl_Tax.Text = Val(Lbl_Tax.Text)

        Finally
            IsSumming = False
        End Try
    End Sub

    ''' <summary>
    ''' KeyPress filter. Backspace (8) always passes; any other key outside F+1 to t is cancelled.
    ''' Number allows 48 to 57, the ASCII digits. Dob allows 46 to 57 until the text contains ".",
    ''' after which only digits pass. Srt accepts everything.
    ''' </summary>
    Public Sub numeric_(ByVal txt As TextBox, ByVal e As KeyPressEventArgs, Optional ByVal Type As ValidType = ValidType.Number)
        Dim F, t As Integer
        Select Case Type

            Case ValidType.Number
                F = 47
                t = 57

            Case ValidType.Srt
                Exit Sub

            Case ValidType.Dob
                F = 45
                t = 57

        End Select

        If F = 45 Then
            If txt.Text.Contains(".") Then
                F = 47
            End If
        End If

        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 8 Then
            KeyAscii = 8
        ElseIf KeyAscii <= F Or KeyAscii > t Then
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Binds the detail rows of one invoice. With AutoGenerateColumns off, only the designer
    ''' columns whose DataPropertyName matches a column show. Errors are logged under the form's
    ''' caption rather than raised.
    ''' </summary>
    Public Sub Search(ByVal InvoiceNo As Object)




        Obj_BR_DetailsInvoice = New BR_DetailsInvoice
        Obj_DA_DetailsInvoice = New DA_DetailsInvoice


        Dim dt As DataTable

        Try
            Obj_BR_DetailsInvoice.SInvoiceID = InvoiceNo
            dt = Obj_DA_DetailsInvoice.SelectBySInvoiceID(Obj_BR_DetailsInvoice)
            gv_data.AutoGenerateColumns = False
            gv_data.DataSource = dt


        Catch ex As Exception
            PublicFunctions.Log_Error(Text, "Search", ex)
        End Try


    End Sub
    ''' <summary>
    ''' Sends one Update per row, keyed by holdID, with print number 0 and the login branch. The
    ''' argument is late-bound, so it needs the GetTable columns. DisVal is rebuilt as DiscountPer *
    ''' 100, the reverse of the /100 in CalcDiscountGrid. Cost, service, offer and return fields are
    ''' forced to 0 whatever the row holds.
    ''' </summary>
    Sub UpdateHoldDetails(ByVal holdID As Object, ByVal DtDetailsInvoice As Object)
        For i As Integer = 0 To DtDetailsInvoice.Rows.Count - 1
            Dim Obj_BR_DetailsHold As New BR_DetailsHold
            Dim Obj_DA_DetailsHold As New DA_DetailsHold
            Obj_BR_DetailsHold.SInvoiceID = holdID
            Obj_BR_DetailsHold.SPrintNo = 0
            Obj_BR_DetailsHold.SBranchID = Frm_Login.BranchNumber
            Obj_BR_DetailsHold.ProductBarcode = DtDetailsInvoice.Rows(i).Item("ProductBarcode")
            Obj_BR_DetailsHold.Price = DtDetailsInvoice.Rows(i).Item("Price")
            Obj_BR_DetailsHold.Qty = DtDetailsInvoice.Rows(i).Item("Qty")
            Obj_BR_DetailsHold.ProductCost = 0
            Obj_BR_DetailsHold.DiscountPer = DtDetailsInvoice.Rows(i).Item("DiscountPer")
            Obj_BR_DetailsHold.DisVal = DtDetailsInvoice.Rows(i).Item("DiscountPer") * 100
            Obj_BR_DetailsHold.TaxPer = DtDetailsInvoice.Rows(i).Item("TaxPer")
            Obj_BR_DetailsHold.TaxValue = DtDetailsInvoice.Rows(i).Item("TaxValue")
            Obj_BR_DetailsHold.serial = DtDetailsInvoice.Rows(i).Item("serial")
            Obj_BR_DetailsHold.PtoductsDesc = DtDetailsInvoice.Rows(i).Item("PtoductsDesc")
            Obj_BR_DetailsHold.ServicePer = 0
            Obj_BR_DetailsHold.GroupID = DtDetailsInvoice.Rows(i).Item("GroupID")
            Obj_BR_DetailsHold.SellPrice = DtDetailsInvoice.Rows(i).Item("SellPrice")
            Obj_BR_DetailsHold.Cost = DtDetailsInvoice.Rows(i).Item("Cost")
            Obj_BR_DetailsHold.IndexRow = DtDetailsInvoice.Rows(i).Item("IndexRow")

            Obj_BR_DetailsHold.OfferQty = 0
            Obj_BR_DetailsHold.OfferPrice = 0
            Obj_BR_DetailsHold.Total = DtDetailsInvoice.Rows(i).Item("Total")

            Obj_BR_DetailsHold.ReurnQty = 0
            Obj_DA_DetailsHold.Update(Obj_BR_DetailsHold)
        Next
    End Sub
    ''' <summary>
    ''' Confirms only when the grid has rows. On confirmation, or straight away when it is empty,
    ''' admins close this form and other users restart the whole application.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs)

        If gv_data.Rows.Count > 0 Then


            If MessageBox.Show(MessageHandler.ResManager.GetString("SureOfTheSaveBeforExit"), MessageHandler.ResManager.GetString("ConfirmExit"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                If Frm_Login.ISAdmin Then
                    Me.Close()
                Else
                    Application.Restart()
                End If
            End If
        Else
            If Frm_Login.ISAdmin Then
                Me.Close()
            Else
                Application.Restart()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rewrites each numeric cell as fixed-point text with VarCurrencyDecimalDigit places: with 2
    ''' digits, 3.5 becomes "3.50". Every write raises CellValueChanged and so SumTotal, and the
    ''' discount label rewrite also raises CalcDiscountGrid. A non-numeric or null cell makes CDec
    ''' throw.
    ''' </summary>
    Public Sub ChangeValuesByCurrency()
        For i As Integer = 0 To gv_data.Rows.Count - 1
            gv_data.Rows(i).Cells("Col_Qty").Value = CDec(gv_data.Rows(i).Cells("Col_Qty").Value).ToString("f" & VarCurrencyDecimalDigit)
            gv_data.Rows(i).Cells("Col_SellPrice").Value = CDec(gv_data.Rows(i).Cells("Col_SellPrice").Value).ToString("f" & VarCurrencyDecimalDigit)
            gv_data.Rows(i).Cells("Col_ReurnQty").Value = CDec(gv_data.Rows(i).Cells("Col_ReurnQty").Value).ToString("f" & VarCurrencyDecimalDigit)
            gv_data.Rows(i).Cells("Col_Total").Value = CDec(gv_data.Rows(i).Cells("Col_Total").Value).ToString("f" & VarCurrencyDecimalDigit)
            gv_data.Rows(i).Cells("Col_Tax").Value = CDec(gv_data.Rows(i).Cells("Col_Tax").Value).ToString("f" & VarCurrencyDecimalDigit)
            gv_data.Rows(i).Cells("Col_Cost").Value = CDec(gv_data.Rows(i).Cells("Col_Cost").Value).ToString("f" & VarCurrencyDecimalDigit)
            gv_data.Rows(i).Cells("Col_DiscountPer").Value = CDec(gv_data.Rows(i).Cells("Col_DiscountPer").Value).ToString("f" & VarCurrencyDecimalDigit)
            gv_data.Rows(i).Cells("Col_Price").Value = CDec(gv_data.Rows(i).Cells("Col_Price").Value).ToString("f" & VarCurrencyDecimalDigit)
            gv_data.Rows(i).Cells("Col_ProductCost").Value = CDec(gv_data.Rows(i).Cells("Col_ProductCost").Value).ToString("f" & VarCurrencyDecimalDigit)
            gv_data.Rows(i).Cells("Col_TaxPer").Value = CDec(gv_data.Rows(i).Cells("Col_TaxPer").Value).ToString("f" & VarCurrencyDecimalDigit)
            gv_data.Rows(i).Cells("Col_OfferQty").Value = CDec(gv_data.Rows(i).Cells("Col_OfferQty").Value).ToString("f" & VarCurrencyDecimalDigit)
            gv_data.Rows(i).Cells("Col_OfferPrice").Value = CDec(gv_data.Rows(i).Cells("Col_OfferPrice").Value).ToString("f" & VarCurrencyDecimalDigit)

            gv_data.Rows(i).Cells("Col_ServicePer").Value = CDec(gv_data.Rows(i).Cells("Col_ServicePer").Value).ToString("f" & VarCurrencyDecimalDigit)
        Next

        Lbl_Total.Text = Val(Lbl_Total.Text).ToString("f" & VarCurrencyDecimalDigit)
        Lbl_Discount.Text = Val(Lbl_Discount.Text).ToString("f" & VarCurrencyDecimalDigit)
        Lbl_Tax.Text = Val(Lbl_Tax.Text).ToString("f" & VarCurrencyDecimalDigit)
    End Sub

    Private Sub Lbl_Discount_TextChanged(sender As Object, e As EventArgs) Handles Lbl_Discount.TextChanged
        CalcDiscountGrid()
    End Sub

    ''' <summary>
    ''' Spreads a positive label discount over the rows in proportion to each row's Col_Total, using
    ''' the same formula as SumTotal. A zero discount leaves existing row values untouched.
    ''' </summary>
    Public Sub CalcDiscountGrid()

        If Lbl_Discount.Text > 0 Then
            For i As Integer = 0 To gv_data.Rows.Count - 1
                gv_data.Rows(i).Cells("Col_DisVal").Value = (CDbl(Lbl_Discount.Text) / (CDbl(Lbl_Total.Text) + CDbl(Lbl_Discount.Text))) * gv_data.Rows(i).Cells("Col_Total").Value
                gv_data.Rows(i).Cells("Col_DiscountPer").Value = gv_data.Rows(i).Cells("Col_DisVal").Value / 100
            Next
        End If
    End Sub

    ''' <summary>
    ''' Both label pairs receive their text whatever IsVisible is. The flag then swaps between the
    ''' payment total and change labels and the three group boxes, so only one set shows at a time.
    ''' </summary>
    Public Sub TotalAndChangeVisible(IsVisible As Boolean, TxtTotal As String, ValTotal As String, TxtChange As String, ValChange As String)
        lbl_TxtTotal.Text = TxtTotal
        lbl_ValTotal.Text = ValTotal
        lbl_TxtChange.Text = TxtChange
        lbl_ValChange.Text = ValChange
        If IsVisible Then
            lbl_TxtTotal.Visible = True
            lbl_ValTotal.Visible = True
            lbl_TxtChange.Visible = True
            lbl_ValChange.Visible = True

            GB_A.Visible = False
            GB_B.Visible = False
            GB_C.Visible = False
        Else
            lbl_TxtTotal.Visible = False
            lbl_ValTotal.Visible = False
            lbl_TxtChange.Visible = False
            lbl_ValChange.Visible = False
            GB_A.Visible = True
            GB_B.Visible = True
            GB_C.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' The -1 initialiser is converted to the string "-1".
    ''' </summary>
    Private holdID As String = -1
    Private ColIndex As Integer
    Private IsHoldUsed As Boolean = False

    ''' <summary>
    ''' Double-clicking the total label is the only way to close the form in the code shown here.
    ''' </summary>
    Private Sub Lbl_Total_DoubleClick(sender As Object, e As EventArgs) Handles Lbl_Total.DoubleClick
        Close()
    End Sub
End Class
