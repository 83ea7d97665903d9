' Searches products, shows them in a grid and prints them as a report. The constructor picks the
' language and calls PublicFunctions.ChangeLayoutForm before InitializeComponent runs. On load the
' filter area is rebuilt and colours are applied. The group combo is then filled with an "All" row
' whose ID is 0, and a search runs using SearchAll. Each change to the search text, the group or
' the limit checkbox reruns Search, while the limit box runs LimitDemandSearch. Both searches
' store their DataSet in productsData and bind its first table to the grid, and printing hands
' that same DataSet to Rpt_ProductLimit.
Imports SELNOLOR
Imports DA_POS
Imports System.Transactions
Imports System.Drawing.Printing
Imports CrystalDecisions.CrystalReports.Engine

Public Class Frm_Alert
    ''' <summary>
    ''' Holds the latest search result, with table 0 as "Products" and table 1 as "CompanyInfo". It
    ''' stays Nothing until a search returns a DataSet.
    ''' </summary>
    Private productsData As DataSet

    Public Sub New()
        ' A LanguagID of 1 selects Arabic, and any other value selects English.
        If My.Settings.LanguagID = 1 Then
            PublicVariables.LanguageID = Languages.Arabic
        Else
            PublicVariables.LanguageID = Languages.English
        End If
        PublicFunctions.ChangeLayoutForm()
        InitializeComponent()
    End Sub
    Public Property ProductBarcode As String
    ''' <summary>
    ''' The text placed in the search box on load, which sets the first query.
    ''' </summary>
    Public Property SearchAll As String
    Sub FillColor()
        ' The settings hold each colour as a number in text form, which VB converts to the Integer
        ' that FromArgb needs. A non-numeric setting throws here, outside any Try.
        Label1.BackColor = System.Drawing.Color.FromArgb(My.Settings.Item("SystemColor").ToString())
        Label1.ForeColor = System.Drawing.Color.FromArgb(My.Settings.Item("TextColor").ToString())
        gv_data.ColumnHeadersDefaultCellStyle.BackColor = System.Drawing.Color.FromArgb(My.Settings.Item("SystemColor").ToString())
        gv_data.ColumnHeadersDefaultCellStyle.ForeColor = System.Drawing.Color.FromArgb(My.Settings.Item("TextColor").ToString())
        gv_data.RowHeadersDefaultCellStyle.ForeColor = Color.Black
        gv_data.DefaultCellStyle.ForeColor = Color.Black
    End Sub

    ''' <summary>
    ''' Lays out the group filter, the search box and the limit search box
    ''' in a grid, and hides the decorative labels and panels.
    ''' </summary>
    Private Sub ArrangeFilters()
        Try
            Dim host As TableLayoutPanel = ModernLayout.FieldGrid(3, 1, 44, False)
            host.Dock = DockStyle.Fill
            host.RightToLeft = RightToLeft.Yes

            Label3.Text = UiText.T("بحث (الاسم أو الكود)")
            ' Each Place call puts one label and its input into column 0, 1 or 2 of row 0 of the
            ' grid.
            ModernLayout.Place(host, 0, 0, Label2, Cmb_ProductsGroup)
            ModernLayout.Place(host, 1, 0, Label3, Txt_Search)
            ModernLayout.Place(host, 2, 0, Label5, Txt_LimitSearch)

            ' Hide and remove the decorative label and panels from the group.
            Dim decorations As Control() = New Control() {Label4, Panel1, Panel2}
            For Each decoration As Control In decorations
                decoration.Visible = False
                ' Removing them from GroupBox2, not just hiding them, frees their space for the
                ' docked grid.
                GroupBox2.Controls.Remove(decoration)
            Next

            ' The Cb_WithLimit toggle is a filter option, so dock it at the
            ' bottom of the filter group.
            Cb_WithLimit.AutoSize = True
            Cb_WithLimit.Dock = DockStyle.Bottom
            Cb_WithLimit.Padding = New Padding(8, 0, 8, 4)
            Cb_WithLimit.Font = ModernTheme.BodyFont
            Cb_WithLimit.ForeColor = ModernTheme.TextPrimary

            GroupBox2.Text = String.Empty
            GroupBox2.Height = 96
            GroupBox2.Controls.Add(host)
            ' Docking works in reverse z-order. Bringing the Fill host to the front makes it dock
            ' last, so it takes only the space left above the bottom-docked checkbox.
            host.BringToFront()
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Name, "ArrangeFilters", ex)
        End Try
    End Sub


    Private Sub Frm_Alert_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ArrangeFilters()
        FillColor()
        ' When this text differs from the current text, TextChanged fires and a search runs before
        ' any group is bound. SelectedValue is then Nothing, Val turns it into 0, and the search
        ' covers all groups.
        Txt_Search.Text = SearchAll
        Txt_Search.Select()
        Fill_GroupItems()
        Txt_Search.Focus()
        Search(Txt_Search.Text.Trim)
    End Sub

    Public Sub Fill_GroupItems()
        Dim DA As New DA_POS.DA_GroupItems
        Try
            Dim DT As DataTable
            DT = DA.GetItemsGroupIsActive
            ' This extra row with ID 0 at index 0 stands for every group, and Search turns ID 0
            ' into ProductsGroup -1.
            Dim Dr As DataRow = DT.NewRow()
            Dr("ID") = 0
            If PublicVariables.LanguageID = Languages.Arabic Then
                Dr("ItemsGroupName") = UiText.T("الكل")
            Else
                Dr("ItemsGroupName") = "All"
            End If

            DT.Rows.InsertAt(Dr, 0)
            If DT.Rows.Count > 0 Then
                Cmb_ProductsGroup.ValueMember = "ID"
                Cmb_ProductsGroup.DisplayMember = "ItemsGroupName"
                ' Binding the DataSource can raise SelectedIndexChanged, which runs another
                ' search.
                Cmb_ProductsGroup.DataSource = DT
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "Fill_Users", ex)
        End Try
    End Sub
    Private Sub Cmb_ProductsGroup_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cmb_ProductsGroup.SelectedIndexChanged
        Search(Txt_Search.Text.Trim)
    End Sub
    Private Sub Txt_Search_TextChanged(sender As Object, e As EventArgs) Handles Txt_Search.TextChanged
        ' In VB an empty string equals Nothing, so clearing the box also drops its autocomplete
        ' list.
        If Txt_Search.Text = Nothing Then Txt_Search.AutoCompleteCustomSource = Nothing
        Search(Txt_Search.Text.Trim)
    End Sub
    ''' <summary>
    ''' بحث عن صنف
    ''' </summary>
    Public Sub Search(ByVal SearchText)
        Dim BR As New SELNOLOR.BR_Products
        Dim DA As New DA_POS.DA_Products
        Try
            BR.Search = SearchText
            BR.Like1 = SearchText
            BR.WithLimit = Cb_WithLimit.Checked
            ' Val reads the selected group ID. The "All" row, or no selection, gives 0, which is
            ' sent as -1. For example, group ID 7 is sent as 7.
            If Val(Cmb_ProductsGroup.SelectedValue) = 0 Then
                BR.ProductsGroup = -1
            Else
                BR.ProductsGroup = Val(Cmb_ProductsGroup.SelectedValue)
            End If
            productsData = DA.GetProductsByProductsSearch(BR)
            ' The report is given the whole DataSet, so these names must match its tables. If the
            ' query returns fewer than two tables, this line throws and the error is logged, but
            ' productsData already holds the new DataSet.
            productsData.Tables(0).TableName = "Products"
            productsData.Tables(1).TableName = "CompanyInfo"
            ' With AutoGenerateColumns off, the grid shows only its designed columns, bound by
            ' column name.
            gv_data.AutoGenerateColumns = False
            gv_data.DataSource = productsData.Tables(0)
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "Search", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Searches by limit demand with only the text. It ignores the selected group and the WithLimit
    ''' checkbox, and it replaces productsData just as Search does.
    ''' </summary>
    Public Sub LimitDemandSearch(ByVal SearchText)
        Dim BR As New SELNOLOR.BR_Products
        Dim DA As New DA_POS.DA_Products
        Try
            BR.Search = SearchText
            BR.Like1 = SearchText
            productsData = DA.GetProductsByLimitDemand(BR)
            productsData.Tables(0).TableName = "Products"
            productsData.Tables(1).TableName = "CompanyInfo"
            gv_data.DataSource = productsData.Tables(0)
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "Search", ex)
        End Try
    End Sub
    Private Sub Txt_Search_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Txt_Search.KeyPress
        ' Backspace (8) is allowed. Any other character below code 48 is blocked, which includes
        ' space, '-', '.' and '/', so a multi-word search cannot be typed.
        If Asc(e.KeyChar) <> 8 Then
            If Asc(e.KeyChar) < 48 Then
                e.Handled = True
            End If
        End If
    End Sub
    Private Sub Txt_Search_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_Search.KeyDown
        ' The Down arrow moves focus from the search box into the result grid.
        If e.KeyData = Keys.Down Then
            gv_data.Focus()
        End If
    End Sub
    Private Sub Txt_LimitSearch_TextChanged(sender As Object, e As EventArgs) Handles Txt_LimitSearch.TextChanged
        If Txt_LimitSearch.Text = Nothing Then Txt_LimitSearch.AutoCompleteCustomSource = Nothing
        LimitDemandSearch(Txt_LimitSearch.Text.Trim)
    End Sub
    Private Sub Txt_LimitSearch_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_LimitSearch.KeyDown
        If e.KeyData = Keys.Down Then
            gv_data.Focus()
        End If
    End Sub
    Private Sub Txt_LimitSearch_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Txt_LimitSearch.KeyPress
        ' Input checking is left to the shared numeric validation helper.
        PublicFunctions.Text_Double_Validation(sender, e)
    End Sub

    Private Sub Cb_WithLimit_CheckedChanged(sender As Object, e As EventArgs) Handles Cb_WithLimit.CheckedChanged
        Search(Txt_Search.Text.Trim)
    End Sub

    Private Sub Btn_Add_Click(sender As Object, e As EventArgs) Handles Btn_Add.Click
        Try
            ' productsData is shared with LimitDemandSearch, so the report prints whichever search ran last.
            ' A search runs here only when no usable result exists yet.
            If productsData Is Nothing OrElse productsData.Tables.Count < 2 Then
                Search(Txt_Search.Text.Trim)
            End If

            ' Nothing is printed when there is no DataSet, when it has fewer than two tables, or
            ' when it has no product rows.
            If productsData Is Nothing OrElse productsData.Tables.Count < 2 OrElse productsData.Tables(0).Rows.Count = 0 Then
                MessageBox.Show(UiText.T("لا توجد أصناف في القائمة للطباعة."),
                                Me.Text, MessageBoxButtons.OK,
                                MessageBoxIcon.Information,
                                MessageBoxDefaultButton.Button1, UiText.MsgRtl)
                Return
            End If

            ' The names are set again here so that the report binding matches its tables whichever
            ' search produced the data.
            productsData.Tables(0).TableName = "Products"
            productsData.Tables(1).TableName = "CompanyInfo"

            Dim Rpt As New Rpt_ProductLimit
            Rpt.SetDataSource(productsData)

            Dim FR As New Frm_Reports
            FR.CRV_Print.ReportSource = Rpt
            FR.WindowState = FormWindowState.Maximized
            ' ShowDialog blocks this form until the report window is closed.
            FR.ShowDialog()
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "Btn_Print_Click", ex)
            MessageBox.Show(UiText.T("تعذّرت الطباعة:") & vbCrLf & ex.Message,
                            Me.Text, MessageBoxButtons.OK,
                            MessageBoxIcon.Warning,
                            MessageBoxDefaultButton.Button1, UiText.MsgRtl)
        End Try
    End Sub

    Private Sub Btn_CloseSol_Click(sender As Object, e As EventArgs) Handles Btn_CloseSol.Click
        Close()
    End Sub
End Class
