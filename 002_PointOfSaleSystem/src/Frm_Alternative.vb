' Lets the user build a list of alternative products for one master product whose barcode and name
' come in through the constructor. Barcodes typed into Txt_Barcode or picked in the product-search
' dialog all go through SearchProductsByBarcode. That method looks the product up, rejects the
' master itself, and then either selects an existing row or inserts a new row at the top of AllDt,
' the table bound to gv_data. Rows are removed one at a time by clicking the first grid column, or
' all at once through Btn_Delete. Button1 re-reads the bound table into AllDt and closes with
' DialogResult.OK, so the caller can read the list from AllDt. The constructor also restyles the
' designer controls into header, filter and grid cards.
Imports SELNOLOR
Imports DA_POS
Imports System.Resources
Imports MessageHandler
Imports GeneralApp


Public Class Frm_Alternative

    Dim Obj_BR_MasterInvoice As BR_MasterInvoice
    Dim Obj_DA_MasterInvoice As DA_MasterInvoice
    Dim Obj_BR_DetailsInvoice As BR_DetailsInvoice
    Dim Obj_DA_DetailsInvoice As DA_DetailsInvoice
    ''' <summary>
    ''' Index of the grid row that matched the last looked-up barcode; it is set only when a
    ''' duplicate is found and is used right away to select and scroll to that row.
    ''' </summary>
    Dim RowIndex As Integer = 0
    Public Property MasterBarcode As String = ""
    Public Property MasterItemName As String = ""

    ''' <summary>
    ''' Holds the alternatives list, with ProductBarcode, ItemName and MasterBarcode columns once
    ''' the first row is added. It is the grid's data source while the form is open, and the result
    ''' read by the caller after Button1 closes the form with OK.
    ''' </summary>
    Public Property AllDt As New DataTable

    ''' <summary>
    ''' Copy of the last lookup result, cut down to the barcode and the two name columns; only its
    ''' first row is ever used.
    ''' </summary>
    Dim destTable As DataTable = Nothing
    ''' <summary>
    ''' True between a left MouseDown and MouseUp on Label19; while it is set, MouseMove drags the
    ''' form.
    ''' </summary>
    Public MoveForm As Boolean
    Public MoveForm_MousePosition As Point

    Public Sub New(Barcode As String, Name As String)

        ' Set language ID based on the application settings
        If My.Settings.LanguagID = 1 Then
            PublicVariables.LanguageID = Languages.Arabic
        Else
            PublicVariables.LanguageID = Languages.English
        End If

        ChangeLayoutForm()
        ' This call is required by the designer.
        InitializeComponent()
        ' Must run after InitializeComponent because it moves the designer-created controls into
        ' the new header, filter and grid panels.
        ApplyModernDesign()
        ' SearchProductsByBarcode compares every looked-up product against this barcode and copies
        ' it into each new row.
        MasterBarcode = Barcode
        MasterItemName = Name
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Public Sub FillColor()
        ' The settings hold colours as ARGB integers in text form; FromArgb receives the string
        ' through VB's implicit conversion to Integer, so a non-numeric setting throws here.
        Label19.BackColor = System.Drawing.Color.FromArgb(My.Settings.Item("SystemColor").ToString)
        Label19.ForeColor = System.Drawing.Color.FromArgb(My.Settings.Item("TextColor").ToString)
        Btn_Search.BackColor = System.Drawing.Color.FromArgb(My.Settings.Item("SystemColor").ToString)
        Btn_Search.ForeColor = System.Drawing.Color.FromArgb(My.Settings.Item("TextColor").ToString)
        gv_data.ColumnHeadersDefaultCellStyle.BackColor = System.Drawing.Color.FromArgb(My.Settings.Item("SystemColor").ToString)
        gv_data.ColumnHeadersDefaultCellStyle.ForeColor = System.Drawing.Color.FromArgb(My.Settings.Item("TextColor").ToString)
        gv_data.RowHeadersDefaultCellStyle.ForeColor = Color.Black
        gv_data.DefaultCellStyle.ForeColor = Color.Black
    End Sub

    ''' <summary>
    ''' Runs a free-text product search, passing the same text as both Search and Like1, and binds
    ''' the first returned table to gv_data, replacing the current binding. Any failure is logged
    ''' rather than shown.
    ''' </summary>
    Public Sub Search(ByVal SearchText)

        Dim obj As New BR_Products
        Dim obj_da As New DA_Products

        Try
            obj.Search = SearchText
            obj.Like1 = SearchText
            Dim myds As DataSet = obj_da.GetProductsByProductsSearch(obj)
            gv_data.DataSource = myds.Tables(0)

        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "Search", ex)
        End Try

    End Sub

    Private Sub Frm_Alternative_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Runs one lookup with "*" before the binding below; if it finds nothing, no message
        ' appears, because the not-found branch skips "*".
        SearchProductsByBarcode("*")
        ' Binds the grid to AllDt so that later lookups, removals and the confirm button all work
        ' on the same table.
        gv_data.DataSource = AllDt
        Txt_Barcode.Clear()
        Txt_Barcode.Focus()
        Txt_Barcode.Select()
    End Sub

    Private Sub Btn_CloseSol_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Btn_CloseSol.Click
        Me.Close()
    End Sub

    Sub IsClear()

        ' Only the rows are removed; AllDt keeps its columns, and the grid is rebound so it shows
        ' the empty table.
        AllDt.Rows.Clear()
        gv_data.DataSource = AllDt
        Txt_Barcode.Text = String.Empty
        Txt_Barcode.Clear()

        Txt_Barcode.Focus()

    End Sub

    Private Sub Btn_Refresh_Click(sender As Object, e As EventArgs)
        IsClear()
    End Sub

    Private Sub Txt_Barcode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Txt_Barcode.KeyDown
        ' KeyData includes modifier keys, so only a plain Enter with no Shift, Ctrl or Alt starts
        ' a lookup.
        If e.KeyData = Keys.Enter Then
            If e.KeyData = Keys.Enter Then
                SearchProductsByBarcode(Txt_Barcode.Text.Trim)
                Txt_Barcode.Focus()
                Txt_Barcode.Select()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Outcomes: the master product itself is rejected with a message in lbl_Error; a product
    ''' already in the grid is only selected and scrolled to; a new product is inserted as row 0;
    ''' and no match shows the not-found dialog unless the input was "*".
    ''' </summary>
    Public Sub SearchProductsByBarcode(ByVal BarcodeNo)

        Dim obj As New BR_Products
        Dim obj_da As New DA_Products
        Dim dt As DataTable

        obj.ProductBarcode = BarcodeNo

        dt = obj_da.SelectByBarcodeNo(obj)

        Dim columnsToKeep As String() = New String() {"ProductBarcode", "ProductNameAr", "ProductNameEn"}

        ' Clone the table structure
        destTable = dt.Clone()
        ' Remove columns from destTable that are not in columnsToKeep
        For i As Integer = destTable.Columns.Count - 1 To 0 Step -1
            ' Walking from the last column down keeps the remaining indexes valid while columns
            ' are removed at i.
            Dim columnName As String = destTable.Columns(i).ColumnName
            If Not columnsToKeep.Contains(columnName) Then
                destTable.Columns.RemoveAt(i)
            End If
        Next

        ' Merge the data from dt into destTable
        destTable.Merge(dt, False, MissingSchemaAction.Ignore)
        ' Merge with MissingSchemaAction.Ignore copies the rows but drops every column not kept
        ' above; AcceptChanges then marks the copied rows as unchanged.
        destTable.AcceptChanges()
        If destTable.Rows.Count > 0 Then
            ' Both sides are converted to trimmed strings, so a DBNull barcode compares as empty
            ' instead of throwing; only the first result row is checked.
            If Convert.ToString(destTable.Rows(0).Item("ProductBarcode")).Trim() = Convert.ToString(MasterBarcode).Trim() Then
                lbl_Error.ForeColor = Color.Red
                lbl_Error.Text = UiText.T("لا يمكن إضافة المادة بديلةً لنفسها")
                Txt_Barcode.Clear()
                Return
            End If
        End If
        If destTable.Rows.Count > 0 Then

            Dim IsExsist As Boolean = False
            ' Verify availability 

            For i = 0 To gv_data.Rows.Count - 1
                ' Compares the looked-up barcode with each grid row's Col_ProductBarcode cell; the
                ' first match ends the scan and records its index.
                If destTable.Rows(0).Item("ProductBarcode") = gv_data.Rows(i).Cells("Col_ProductBarcode").Value Then
                    IsExsist = True
                    RowIndex = i
                    Exit For
                End If
            Next

            If Not IsExsist Then
                ' Starts from a fresh three-column table, but if the grid already has rows the
                ' table bound to it is reused, so earlier alternatives are kept.
                AllDt = New DataTable
                AllDt = GetTable()

                If gv_data.Rows.Count > 0 Then
                    AllDt = gv_data.DataSource
                End If

                Dim row As DataRow = AllDt.NewRow
                row.Item("ProductBarcode") = destTable.Rows(0).Item("ProductBarcode")
                ' ItemName takes the Arabic or the English product name, depending on LanguageID.
                row.Item("ItemName") = IIf(LanguageID = Languages.Arabic, destTable.Rows(0).Item("ProductNameAr"), destTable.Rows(0).Item("ProductNameEn"))
                row.Item("MasterBarcode") = MasterBarcode
                ' New rows go to the top, so the latest addition is row 0, which is then selected
                ' and scrolled into view.
                AllDt.Rows.InsertAt(row, 0)
                AllDt.AcceptChanges()
                gv_data.DataSource = AllDt
                gv_data.Rows(0).Selected = True
                gv_data.FirstDisplayedScrollingRowIndex = 0

            Else

                gv_data.Rows(RowIndex).Selected = True
                gv_data.FirstDisplayedScrollingRowIndex = RowIndex

            End If

            Txt_Barcode.Clear()
            Txt_Barcode.Focus()
            lbl_Error.Text = ""

        Else
            ' The "*" lookup run on Load stays silent when it finds nothing; any other unknown
            ' barcode shows the error both in lbl_Error and in a modal message that also receives
            ' the typed text.
            If BarcodeNo <> "*" Then

                lbl_Error.ForeColor = Color.Red
                lbl_Error.Text = ResManager.GetString("ItemNameIsNotExsist")
                Dim frm_msg As New Frm_Message(ResManager.GetString("ItemNameIsNotExsist"), ResManager.GetString("ErrorInIncomeBarcode"), True, Txt_Barcode.Text, False)
                frm_msg.ShowDialog()
                frm_msg.Dispose()
                Txt_Barcode.Clear()
                Txt_Barcode.Focus()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Schema of the alternatives list; the column names match the ones SearchProductsByBarcode
    ''' writes.
    ''' </summary>
    Function GetTable() As DataTable
        Dim table As New DataTable

        table.Columns.Add("ProductBarcode", GetType(String))
        table.Columns.Add("ItemName", GetType(String))
        table.Columns.Add("MasterBarcode", GetType(String))

        Return table
    End Function

    Private Sub Btn_Edit_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub Btn_Search_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Search.Click

        ' Nothing is added unless the dialog closes with OK.
        Dim frm_ser As New Frm_SearchProducts(True, "-1")
        frm_ser.ShowDialog()
        If frm_ser.DialogResult = Windows.Forms.DialogResult.OK Then
            Dim dtgroup As DataTable = frm_ser.DtSearchItems
            ' The dialog returns either several picked rows in DtSearchItems or a single
            ' ProductBarcode. Each barcode goes through SearchProductsByBarcode, so duplicates and
            ' the master product are filtered the same way as typed input.
            If dtgroup.Rows.Count > 0 Then
                For i As Integer = 0 To dtgroup.Rows.Count - 1
                    SearchProductsByBarcode(dtgroup.Rows(i).Item("ProductBarcode").ToString.Trim)
                Next
            Else
                If Not IsNothing(frm_ser.ProductBarcode) Then
                    SearchProductsByBarcode(frm_ser.ProductBarcode.Trim)
                End If
            End If
        End If

        Txt_Barcode.Focus()
        Txt_Barcode.Select()

    End Sub

    Private Sub gv_data_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles gv_data.CellClick
        If Not GridGuard.IsDataRow(sender, e) Then Exit Sub
        If e.RowIndex >= 0 Then
            If e.ColumnIndex = 0 Then

                ' The grid row index is used directly as the AllDt index, which relies on the grid
                ' showing AllDt in its own row order.
                AllDt.Rows.RemoveAt(e.RowIndex)
                AllDt.AcceptChanges()
                gv_data.DataSource = AllDt
                Txt_Barcode.Clear()
                Txt_Barcode.Focus()

            End If
        End If
    End Sub

    Private Sub Btn_Delete_Click(sender As Object, e As EventArgs) Handles Btn_Delete.Click
        If gv_data.Rows.Count > 0 Then
            ' Clearing all rows needs a Yes in the confirmation box; with an empty grid nothing is
            ' asked.
            If System.Windows.Forms.MessageBox.Show(ResManager.GetString("SureOfTheDeleteAll"), ResManager.GetString("ConfirmDeletion"), System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                IsClear()
            End If
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click
        If gv_data.DataSource IsNot Nothing Then
            ' Re-reads the bound table so AllDt holds exactly what the grid shows; TryCast gives
            ' Nothing if the source is not a DataTable.
            AllDt = TryCast(gv_data.DataSource, DataTable)
        End If
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Public Sub MoveForm_MouseDown(sender As Object, e As MouseEventArgs) Handles Label19.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            MoveForm = True
            Me.Cursor = Cursors.NoMove2D

            ' Stores the press point inside Label19; MouseMove then shifts the form by how far the
            ' pointer has moved from it.
            MoveForm_MousePosition = e.Location
        End If
    End Sub

    Public Sub MoveForm_MouseMove(sender As Object, e As MouseEventArgs) Handles Label19.MouseMove
        If MoveForm Then
            ' For example, pressed at (100,10) and now at (130,15), the form moves by (30,5).
            ' Because the label moves with the form, e.Location returns near the stored point
            ' after each step.
            Me.Location = Me.Location + (e.Location - MoveForm_MousePosition)

        End If
    End Sub

    Public Sub MoveForm_MouseUp(sender As Object, e As MouseEventArgs) Handles Label19.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Left Then
            MoveForm = False
            Me.Cursor = Cursors.Default

        End If
    End Sub

#Region "Modern UI (header/filter/confirm strips)"

    ' Header + filter strip + confirm-footer bar form ("بديل").
    ' Appearance/layout only: every control keeps its behaviour and handlers.
    Private _altDesignApplied As Boolean = False
    Private _header As ModernPanel
    Private _filterCard As ModernCard
    Private _gridCard As ModernCard
    ' Row geometry: header top / filter middle / confirm strip bottom.
    Private Const HeaderHeight As Integer = 56
    Private Const FilterHeight As Integer = 74
    Private Const ConfirmHeight As Integer = 52

    Friend Sub ApplyModernDesign()
        ' The flag is set before the work begins, so a second call does nothing even if the first
        ' one failed partway. Failures are only logged and leave the form in whatever layout it
        ' had reached.
        If _altDesignApplied Then Return
        _altDesignApplied = True
        Try
            ModernTheme.LoadAccentFromSettings(Convert.ToString(My.Settings("SystemColor")))

            Me.SuspendLayout()
            Me.AutoScaleMode = Windows.Forms.AutoScaleMode.None
            Me.BackColor = ModernTheme.Canvas
            ModernTheme.EnableDoubleBuffer(Me)

            ModernSkin.Apply(Me)
            ModernLayout.HideRulerPanels(Me)
            BuildHeader()
            BuildFilter()
            BuildGrid()

            Me.ResumeLayout(True)
            ' Called after ResumeLayout so the header already has its docked size; later resizes
            ' go through the Resize handler added in BuildHeader.
            LayoutHeader()
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Name, "ApplyModernDesign", ex)
        End Try
    End Sub

    ' Command header strip; title at the right, close button at the left.
    Private Sub BuildHeader()
        _header = New ModernPanel()
        _header.Dock = DockStyle.Top
        _header.Height = HeaderHeight
        _header.BackColor = ModernTheme.Surface
        _header.EdgeColor = ModernTheme.Border
        _header.EdgeSide = DockStyle.Bottom

        Label19.Dock = DockStyle.None
        Label19.AutoSize = True
        Label19.BackColor = Color.Transparent
        Label19.ForeColor = ModernTheme.TextPrimary
        Label19.Font = ModernTheme.GetFont(14.0!, FontStyle.Bold)
        _header.Controls.Add(Label19)

        Btn_CloseSol.Dock = DockStyle.None
        Btn_CloseSol.Size = New Size(42, 32)
        Btn_CloseSol.FlatStyle = FlatStyle.Flat
        Btn_CloseSol.FlatAppearance.BorderSize = 0
        Btn_CloseSol.Cursor = Cursors.Hand
        _header.Controls.Add(Btn_CloseSol)

        Me.Controls.Add(_header)
        ' Docked controls are laid out from the highest child index down, so the header at the
        ' last index is docked first and sits at the very top.
        ModernLayout.SetChildIndexSafe(_header, Me.Controls.Count - 1)
        AddHandler _header.Resize, AddressOf LayoutHeader

        ' GroupBox9 is hidden rather than removed.
        GroupBox9.Visible = False
    End Sub

    Private Sub LayoutHeader()
        If _header Is Nothing Then Return
        Dim h As Integer = _header.ClientSize.Height
        ' The title is right-aligned 24 px from the right edge, and both controls are centred
        ' vertically: with a client height of 56, the 32-px close button gets y = (56 - 32) \ 2 =
        ' 12.
        Label19.Location = New Point(_header.ClientSize.Width - Label19.Width - 24, (h - Label19.Height) \ 2)
        Btn_CloseSol.Location = New Point(18, (h - Btn_CloseSol.Height) \ 2)
        _header.Invalidate()
    End Sub

    ' Compact filter strip (barcode + search).
    Private Sub BuildFilter()
        _filterCard = New ModernCard()
        _filterCard.Dock = DockStyle.Top
        _filterCard.Height = FilterHeight
        _filterCard.Padding = New Padding(14, 10, 14, 10)

        Dim grid As Windows.Forms.TableLayoutPanel = ModernLayout.FieldGrid(1, 1, 38, False)
        grid.Dock = DockStyle.Fill
        ' Label9 and the barcode box share one field row, with Btn_Search attached as a 96-px side
        ' button.
        ModernLayout.Place(grid, 0, 0, Label9, ModernLayout.WithSideButton(Txt_Barcode, Btn_Search, 96))

        If Btn_Search IsNot Nothing Then
            ' Strips the Arabic tatweel (stretching) characters from the caption before it is
            ' restyled.
            Btn_Search.Text = Btn_Search.Text.Replace("ـ", "").Trim()
            Btn_Search.Font = ModernTheme.GetFont(9.75!, FontStyle.Bold)
        End If
        _filterCard.Controls.Add(grid)

        Me.Controls.Add(_filterCard)
        ' Index 1 docks after the header, so the filter strip sits directly below it.
        ModernLayout.SetChildIndexSafe(_filterCard, 1)
        GroupBox5.Visible = False
    End Sub

    ' gv_data fills a card; the Btn_Delete / Button1 confirm pair becomes a
    ' bottom footer bar. Auto-sized columns.
    Private Sub BuildGrid()
        _gridCard = New ModernCard()
        _gridCard.Dock = DockStyle.Fill
        _gridCard.Margin = New Padding(0)
        _gridCard.Padding = New Padding(1)

        gv_data.Dock = DockStyle.Fill
        ModernSkin.SkinGrid(gv_data)
        gv_data.DefaultCellStyle.Padding = New Padding(9, 3, 9, 3)
        gv_data.RowTemplate.Height = 32
        gv_data.ColumnHeadersHeight = 40
        gv_data.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        ModernTheme.EnableDoubleBuffer(gv_data)

        If Btn_Delete IsNot Nothing Then
            Btn_Delete.Dock = DockStyle.None
            Btn_Delete.Anchor = AnchorStyles.Top Or AnchorStyles.Left
            Btn_Delete.Size = New Size(38, 30)
            ModernLayout.Secondary(Btn_Delete)
        End If
        If Button1 IsNot Nothing Then
            Button1.Dock = DockStyle.Bottom
            Button1.Height = ConfirmHeight
            Button1.Font = ModernTheme.GetFont(10.5!, FontStyle.Bold)
            ModernLayout.Secondary(Button1)
            Button1.FlatAppearance.BorderColor = ModernTheme.Accent
            Button1.ForeColor = ModernTheme.Accent
        End If

        Dim footer As New ModernPanel()
        footer.Dock = DockStyle.Bottom
        ' The footer height is FilterHeight - 8 = 66; minus its 6 + 8 vertical padding that leaves
        ' 52, exactly Button1's ConfirmHeight, so the bottom-docked confirm button fills the
        ' footer's height.
        footer.Height = FilterHeight - 8
        footer.BackColor = ModernTheme.Surface
        footer.Padding = New Padding(10, 6, 10, 8)
        If Btn_Delete IsNot Nothing Then
            footer.Controls.Add(Btn_Delete)
            Btn_Delete.Location = New Point(10, 8)
        End If
        If Button1 IsNot Nothing Then footer.Controls.Add(Button1)

        _gridCard.Controls.Add(gv_data)
        _gridCard.Controls.Add(footer)
        ' Inside the card the same reverse docking applies: the footer at index 1 docks to the
        ' bottom first, and gv_data at index 0 fills the rest.
        ModernLayout.SetChildIndexSafe(gv_data, 0)
        ModernLayout.SetChildIndexSafe(footer, 1)
        Me.Controls.Add(_gridCard)
        ' At index 0 the grid card is docked last, so it fills the area left below the header and
        ' filter strip.
        ModernLayout.SetChildIndexSafe(_gridCard, 0)
    End Sub

#End Region
End Class
