' Runs a modal search dialog for purchase invoices. It filters by date range, invoice text, a
' with-tax or without-tax choice and the session branch, and shows the matches in a grid. Every
' filter change calls Search, which rebinds the grid. Each bind raises DataBindingComplete, which
' restyles the grid and recalculates the count and value totals drawn in the bottom summary strip.
' Double-clicking a row copies that invoice's columns into the public properties, sets
' DialogResult to OK and closes the dialog, so the caller reads the properties only after an OK
' result.
Imports PointOfSale_System.PublicCls_Purchase
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports SELNOLOR
Imports DA_POS
Imports System.Resources

Public Class Frm_SearchInvoicePurchase

    Public Sub New()

        MyBase.New()

        ' The language is set before ChangeLayoutForm and InitializeComponent so the layout and
        ' designer controls are built for the chosen language.
        If My.Settings.LanguagID = 1 Then
            LanguageID = Languages.Arabic
        Else
            LanguageID = Languages.English
        End If

        ChangeLayoutForm()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        ApplyModernDesign()

    End Sub

    ''' <summary>
    ''' The properties from here down are empty until a row is double-clicked; after that they hold
    ''' that row's values, with substitutes where a cell is NULL.
    ''' </summary>
    Public Property InvoiceID As Integer

    Public Property InvoiceDate As Date

    Public Property InvoiceTime As Date

    Public Property PrintNo As Integer

    Public Property UserID As Integer

    Public Property PointNo As Integer

    Public Property CompanyID As Integer

    Public Property BranchID As Integer

    Public Property StoreID As Integer

    Public Property SupplierID As Integer

    Public Property Year As Integer

    Public Property InvoiceWithTax As Integer

    Public Property PurchaseTypeID As Integer

    Public Property SupplierInvoiceNumber As String

    Public Property Note As String

    Public Property TotalValue As Double

    Public Property ChangeValue As Double

    Public Property ReceivedStore As Integer

    Public Property Recycle As Boolean

    Public Property CurrancyID As Integer

    Private Sub Txt_InvoiceNoSearch_TextChanged(sender As Object, e As EventArgs) Handles Txt_InvoiceNoSearch.TextChanged
        ' An emptied search box drops its autocomplete list. A search still runs afterwards, so
        ' the grid re-queries on every keystroke.
        If Txt_InvoiceNoSearch.Text = Nothing Then
            Txt_InvoiceNoSearch.AutoCompleteCustomSource = Nothing
        End If

        Search()

    End Sub
    ''' <summary>
    ''' Any failure is logged and the grid keeps its previous rows. A successful bind raises
    ''' DataBindingComplete, which refreshes the summary strip.
    ''' </summary>
    Sub Search()
        Dim ObjInv_Purchase As New SELNOLOR.BR_MasterPurchase
        Dim ObjInv_PurchaseDA As New DA_POS.DA_MasterPurchase
        Try

            ObjInv_Purchase.FromDate = Dtp_StartDate.Value
            ObjInv_Purchase.ToDate = Dtp_EndDate.Value
            ObjInv_Purchase.Like1 = Txt_InvoiceNoSearch.Text
            ' Tax mode is true unless the "without tax" option is checked, so a state with neither
            ' option checked also searches invoices with tax.
            ObjInv_Purchase.isWithTax = IIf(RB_InvoiceWithoutTax.Checked = True, False, True)
            ' Results are limited to the branch filter held in the application session, not to a
            ' value picked on this form.
            ObjInv_Purchase.BranchID = AppSession.BranchFilter
            Dim objTable As DataTable = ObjInv_PurchaseDA.GetInvoiceByInvoiceSearch(ObjInv_Purchase)
            gv_data.DataSource = objTable


        Catch ex As Exception
            Log_Error(Me.Text, "Search", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Colours are read from settings as integer ARGB values. The grid header colours and cell text
    ''' set here are replaced by Grid_DataBindingComplete after each bind.
    ''' </summary>
    Sub FillColor()

        Btn_Close.BackColor = System.Drawing.Color.FromArgb(CType(My.Settings("SystemColor").ToString(), Integer))
        Btn_Close.ForeColor = System.Drawing.Color.FromArgb(CType(My.Settings("TextColor").ToString(), Integer))
        gv_data.ColumnHeadersDefaultCellStyle.BackColor = System.Drawing.Color.FromArgb(CType(My.Settings("SystemColor").ToString(), Integer))
        gv_data.ColumnHeadersDefaultCellStyle.ForeColor = System.Drawing.Color.FromArgb(CType(My.Settings("TextColor").ToString(), Integer))
        gv_data.RowHeadersDefaultCellStyle.ForeColor = Color.Black
        gv_data.DefaultCellStyle.ForeColor = Color.Black

    End Sub

    ''' <summary>
    ''' The Load order is colours, focus on the search box, then the first search, so the grid is
    ''' filled before the user types anything.
    ''' </summary>
    Private Sub Frm_SearchInvoicePurchase_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        FillColor()

        Txt_InvoiceNoSearch.Focus()
        Txt_InvoiceNoSearch.Select()

        Search()

    End Sub

    Private Sub Dtp_StartDate_ValueChanged(sender As Object, e As EventArgs) Handles Dtp_StartDate.ValueChanged

        Search()
    End Sub

    Private Sub Dtp_EndDate_ValueChanged(sender As Object, e As EventArgs) Handles Dtp_EndDate.ValueChanged
        Search()
    End Sub

    ''' <summary>
    ''' Clicks on the header row (RowIndex -1) are ignored. The values are read from CurrentRow,
    ''' which for a double-click on a data row is the row just clicked.
    ''' </summary>
    Private Sub gv_data_CellMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles gv_data.CellMouseDoubleClick

        Try
            If gv_data.Rows.Count > 0 Then

                If e.RowIndex > -1 Then

                    ' NULL cells fall back to -1 for numbers, Date.Now for dates, an empty string
                    ' for text and False for flags. A caller can test InvoiceID = -1 to spot a row
                    ' without an ID.
                    InvoiceID = IIf(IsDBNull(Me.gv_data.CurrentRow.Cells("Col_InvoiceID").Value) = True, -1, Me.gv_data.CurrentRow.Cells("Col_InvoiceID").Value)
                    InvoiceDate = IIf(IsDBNull(Me.gv_data.CurrentRow.Cells("Col_InvoiceDate").Value) = True, Date.Now, Me.gv_data.CurrentRow.Cells("Col_InvoiceDate").Value)
                    InvoiceTime = IIf(IsDBNull(Me.gv_data.CurrentRow.Cells("Col_InvoiceTime").Value) = True, Date.Now, Me.gv_data.CurrentRow.Cells("Col_InvoiceTime").Value)
                    PrintNo = IIf(IsDBNull(Me.gv_data.CurrentRow.Cells("Col_PrintNo").Value) = True, -1, Me.gv_data.CurrentRow.Cells("Col_PrintNo").Value)
                    UserID = IIf(IsDBNull(Me.gv_data.CurrentRow.Cells("Col_UserID").Value) = True, -1, Me.gv_data.CurrentRow.Cells("Col_UserID").Value)
                    PointNo = IIf(IsDBNull(Me.gv_data.CurrentRow.Cells("Col_PointNo").Value) = True, -1, Me.gv_data.CurrentRow.Cells("Col_PointNo").Value)
                    CompanyID = IIf(IsDBNull(Me.gv_data.CurrentRow.Cells("Col_CompanyID").Value) = True, -1, Me.gv_data.CurrentRow.Cells("Col_CompanyID").Value)
                    BranchID = IIf(IsDBNull(Me.gv_data.CurrentRow.Cells("Col_BranchID").Value) = True, -1, Me.gv_data.CurrentRow.Cells("Col_BranchID").Value)
                    StoreID = IIf(IsDBNull(Me.gv_data.CurrentRow.Cells("Col_StoreID").Value) = True, -1, Me.gv_data.CurrentRow.Cells("Col_StoreID").Value)
                    SupplierID = IIf(IsDBNull(Me.gv_data.CurrentRow.Cells("Col_SupplierID").Value) = True, -1, Me.gv_data.CurrentRow.Cells("Col_SupplierID").Value)
                    Year = IIf(IsDBNull(Me.gv_data.CurrentRow.Cells("Col_Year").Value) = True, -1, Me.gv_data.CurrentRow.Cells("Col_Year").Value)
                    PurchaseTypeID = IIf(IsDBNull(Me.gv_data.CurrentRow.Cells("Col_PurchaseTypeID").Value) = True, -1, Me.gv_data.CurrentRow.Cells("Col_PurchaseTypeID").Value)
                    TotalValue = IIf(IsDBNull(Me.gv_data.CurrentRow.Cells("Col_TotalValue").Value) = True, -1, Me.gv_data.CurrentRow.Cells("Col_TotalValue").Value)
                    ChangeValue = IIf(IsDBNull(Me.gv_data.CurrentRow.Cells("Col_ChangeValue").Value) = True, -1, Me.gv_data.CurrentRow.Cells("Col_ChangeValue").Value)
                    PointNo = IIf(IsDBNull(Me.gv_data.CurrentRow.Cells("Col_PointNo").Value) = True, -1, Me.gv_data.CurrentRow.Cells("Col_PointNo").Value)
                    ' InvoiceWithTax is an Integer, so a NULL cell's False is stored as 0.
                    InvoiceWithTax = IIf(IsDBNull(Me.gv_data.CurrentRow.Cells("Col_InvoiceWithTax").Value) = True, False, Me.gv_data.CurrentRow.Cells("Col_InvoiceWithTax").Value)
                    SupplierInvoiceNumber = IIf(IsDBNull(Me.gv_data.CurrentRow.Cells("Col_SupplierInvoiceNumber").Value) = True, "", Me.gv_data.CurrentRow.Cells("Col_SupplierInvoiceNumber").Value)
                    Recycle = IIf(IsDBNull(Me.gv_data.CurrentRow.Cells("Col_Recycle").Value) = True, False, Me.gv_data.CurrentRow.Cells("Col_Recycle").Value)
                    Note = IIf(IsDBNull(Me.gv_data.CurrentRow.Cells("Col_Note").Value) = True, "", Me.gv_data.CurrentRow.Cells("Col_Note").Value)
                    ReceivedStore = IIf(IsDBNull(Me.gv_data.CurrentRow.Cells("Col_ReceivedStore").Value) = True, -1, Me.gv_data.CurrentRow.Cells("Col_ReceivedStore").Value)
                    CurrancyID = IIf(IsDBNull(Me.gv_data.CurrentRow.Cells("Col_CurrancyID").Value) = True, -1, Me.gv_data.CurrentRow.Cells("Col_CurrancyID").Value)


                    ' Setting DialogResult to OK is the signal to a ShowDialog caller that the
                    ' properties now describe the chosen invoice. Closing with Btn_Close leaves
                    ' the result as it was.
                    Me.DialogResult = System.Windows.Forms.DialogResult.OK
                    Me.Close()
                End If

            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub gv_data_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles gv_data.CellMouseClick
        ' Only a click in the first column on a data row prints, passing that row's invoice ID to
        ' PrintInvoice. Clicks in other columns do nothing.
        If e.ColumnIndex = 0 AndAlso e.RowIndex > -1 Then
            PrintInvoice(Me.gv_data.Rows(e.RowIndex).Cells("Col_InvoiceID").Value)
        End If
    End Sub

    Private Sub Btn_Close_Click(sender As Object, e As EventArgs) Handles Btn_Close.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' Switching between the two radio buttons raises CheckedChanged on both of them, so one switch
    ''' runs Search twice.
    ''' </summary>
    Private Sub RB_InvoiceWithoutTax_CheckedChanged(sender As Object, e As EventArgs) Handles RB_InvoiceWithoutTax.CheckedChanged
        Search()
    End Sub

    Private Sub RB_InvoiceWithTax_CheckedChanged(sender As Object, e As EventArgs) Handles RB_InvoiceWithTax.CheckedChanged
        Search()
    End Sub

    ' ==============================================================
    '                    MODERN UI OVERLAY
    ' ==============================================================

    Private _searchDesignApplied As Boolean
    ''' <summary>
    ''' The header bar and summary bar are created in code by ApplyModernDesign. The count and total
    ''' are written by RecalculateSummary and read by Summary_Paint.
    ''' </summary>
    Private _headerBar As ModernPanel
    Private _summaryBar As ModernPanel
    Private _resultCount As Integer
    Private _resultTotal As Double

    ''' <summary>
    ''' HeaderHeight also sets the close button's width, which makes the button square.
    ''' </summary>
    Private Const HeaderHeight As Integer = 54
    Private Const SummaryHeight As Integer = 50

    ''' <summary>
    ''' Layers the modern visual language onto the purchase invoice
    ''' search screen: slim header, filter cards, skinned grid and a
    ''' live results summary strip. Fully guarded - any failure keeps
    ''' the form functional.
    ''' </summary>
    Friend Sub ApplyModernDesign()

        ' The flag makes a repeat call a no-op, so controls are never re-parented or handlers
        ' attached twice.
        If _searchDesignApplied Then Exit Sub
        _searchDesignApplied = True

        Try

            ModernTheme.LoadAccentFromSettings(Convert.ToString(My.Settings("SystemColor")))

            ' Layout is suspended while bars are added and docks changed, so everything is
            ' resolved in one pass at ResumeLayout.
            Me.SuspendLayout()

            Me.BackColor = ModernTheme.Canvas
            Me.Font = ModernTheme.BodyFont
            ModernTheme.EnableDoubleBuffer(Me)

            ModernSkin.Apply(Me)

            ' The two bars must exist before ArrangeDockOrder runs, because it sets their z-order
            ' along with the group boxes.
            BuildHeader()
            BuildSummary()
            StyleFilters()
            StyleGrid()
            ArrangeDockOrder()

            Me.ResumeLayout(True)

            ' Runs after ResumeLayout so auto-size labels are corrected against the final layout.
            ModernSkin.FixAutoSizeLabels(Me)
            ' The handler is added here, so it runs on every Load, opening the form at full screen
            ' height with 1180 as the width argument.
            AddHandler Me.Load, Sub()
                                    ScreenChrome.OpenFullHeight(Me, 1180)
                                End Sub

        Catch ex As Exception
            Log_Error(Me.Name, "ApplyModernDesign", ex)
        End Try

    End Sub

    ' ------------------------------------------------------------------
    '  Re-skinned title bar
    '  The close control is moved into a flat modern bar as an icon
    '  button; the bar draws an accent marker plus the screen name and
    '  its interaction hints.
    ' ------------------------------------------------------------------
    Private Sub BuildHeader()

        _headerBar = New ModernPanel()
        _headerBar.Dock = DockStyle.Top
        _headerBar.Height = HeaderHeight
        _headerBar.BackColor = ModernTheme.Surface
        _headerBar.EdgeColor = ModernTheme.Border
        _headerBar.EdgeSide = DockStyle.Bottom
        AddHandler _headerBar.Paint, AddressOf Header_Paint

        ' The close button leaves its designer position and docks at the left of the header. Its
        ' Click handler stays attached, so it still closes the form.
        If Me.Btn_Close IsNot Nothing Then
            Me.Btn_Close.Anchor = AnchorStyles.None
            Me.Btn_Close.Dock = DockStyle.Left
            Me.Btn_Close.Width = HeaderHeight
            Me.Btn_Close.Text = "✕"
            Me.Btn_Close.Image = Nothing
            Me.Btn_Close.BackgroundImage = Nothing
            Me.Btn_Close.Font = ModernTheme.GetFont(13, FontStyle.Bold)
            Me.Btn_Close.FlatStyle = FlatStyle.Flat
            Me.Btn_Close.FlatAppearance.BorderSize = 0
            Me.Btn_Close.BackColor = ModernTheme.Surface
            Me.Btn_Close.ForeColor = ModernTheme.TextSecondary
            ' Hover and pressed backgrounds blend the surface colour toward the danger colour by
            ' 14% and 26%, so the button reddens more when pressed.
            Me.Btn_Close.FlatAppearance.MouseOverBackColor = ModernTheme.Mix(ModernTheme.Surface, ModernTheme.Danger, 0.14F)
            Me.Btn_Close.FlatAppearance.MouseDownBackColor = ModernTheme.Mix(ModernTheme.Surface, ModernTheme.Danger, 0.26F)
            Me.Btn_Close.UseVisualStyleBackColor = False
            Me.Btn_Close.Cursor = Cursors.Hand
            _headerBar.Controls.Add(Me.Btn_Close)
        End If

        Me.Controls.Add(_headerBar)

    End Sub

    ''' <summary>
    ''' Paints the right-to-left header content. The title and hint rectangles both end 30 px from
    ''' the right edge, and Far alignment pins their text there.
    ''' </summary>
    Private Sub Header_Paint(sender As Object, e As PaintEventArgs)

        Dim g = e.Graphics
        ModernTheme.PrepareGraphics(g)

        Dim w = _headerBar.Width

        ' Accent marker on the right edge.
        ModernTheme.FillRounded(g, ModernTheme.Accent, New Rectangle(w - 22, 17, 4, 20), 2)

        Using nf As New StringFormat() With {
            .Alignment = StringAlignment.Far,
            .FormatFlags = StringFormatFlags.NoWrap,
            .Trimming = StringTrimming.EllipsisCharacter}

            Using f As Font = ModernTheme.GetFont(13, FontStyle.Bold)
                Using b As New SolidBrush(ModernTheme.TextPrimary)

                    g.DrawString(UiText.T("بحث فواتير المشتريات"), f, b, New RectangleF(w - 360, 9, 330, 24), nf)

                End Using
            End Using

            Using f As Font = ModernTheme.CaptionFont
                Using b As New SolidBrush(ModernTheme.TextSecondary)

                    ' The hint line sits at y 32, under the title, in the smaller caption font.
                    ' Text wider than 430 px is cut with an ellipsis rather than wrapped.
                    g.DrawString(UiText.T("نقر مزدوج لاختيار الفاتورة   •   F2 لعرض التفاصيل"), f, b, New RectangleF(w - 460, 32, 430, 18), nf)

                End Using
            End Using

        End Using

    End Sub

    ' ------------------------------------------------------------------
    '  Re-skinned filter panel and results grid container
    ' ------------------------------------------------------------------
    Private Sub StyleFilters()

        ' GroupBox1 docks at the top as the filter card and GroupBox2 fills the rest.
        ' ArrangeDockOrder decides which space each one takes.
        Me.GroupBox1.Dock = DockStyle.Top
        Me.GroupBox1.Height = 150
        Me.GroupBox1.Padding = New Padding(3, 8, 3, 8)
        ModernSkinCards.MakeCard(Me.GroupBox1, Nothing, 10)

        Me.GroupBox2.Dock = DockStyle.Fill
        Me.GroupBox2.Padding = New Padding(8, 10, 8, 8)
        ModernSkinCards.MakeCard(Me.GroupBox2, Nothing, 10)

        ' The action bar adds no value here - return its space to the grid.
        If Me.GroupBox3 IsNot Nothing Then Me.GroupBox3.Visible = False

        ' Labels missing from the designer are skipped, so the styling still runs when one is
        ' absent.
        For Each L As Label In {Me.Label1, Me.Label7, Me.Label10}
            If L Is Nothing Then Continue For
            L.Font = ModernTheme.GetFont(9.5F, FontStyle.Bold)
            L.ForeColor = ModernTheme.TextSecondary
            L.BackColor = Color.Transparent
        Next

        If Me.Txt_InvoiceNoSearch IsNot Nothing Then
            Me.Txt_InvoiceNoSearch.Font = ModernTheme.GetFont(10.5F, FontStyle.Bold)
            Me.Txt_InvoiceNoSearch.BorderStyle = BorderStyle.FixedSingle
            Me.Txt_InvoiceNoSearch.BackColor = ModernTheme.Surface
        End If
        If Me.Dtp_StartDate IsNot Nothing Then
            Me.Dtp_StartDate.Font = ModernTheme.GetFont(10.0F, FontStyle.Regular)
        End If
        If Me.Dtp_EndDate IsNot Nothing Then
            Me.Dtp_EndDate.Font = ModernTheme.GetFont(10.0F, FontStyle.Regular)
        End If

        ' Both tax options get the same flat style; only their text colour differs.
        StyleTypeOption(Me.RB_InvoiceWithTax, ModernTheme.TextPrimary)
        StyleTypeOption(Me.RB_InvoiceWithoutTax, ModernTheme.TextSecondary)

        If Me.Panel1 IsNot Nothing Then
            Me.Panel1.BackColor = ModernTheme.Border
        End If

    End Sub

    ''' <summary>
    ''' A null button is ignored so callers need no check of their own.
    ''' </summary>
    Private Sub StyleTypeOption(rb As RadioButton, tone As Color)
        If rb Is Nothing Then Exit Sub
        rb.FlatStyle = FlatStyle.Flat
        rb.FlatAppearance.BorderSize = 0
        rb.Font = ModernTheme.GetFont(10.0F, FontStyle.Bold)
        rb.ForeColor = tone
        rb.BackColor = Color.Transparent
        rb.Cursor = Cursors.Hand
    End Sub

    ' ------------------------------------------------------------------
    '  Re-skinned grid
    ' ------------------------------------------------------------------
    Private Sub StyleGrid()

        ' One selected full row keeps CurrentRow consistent with what the user sees before a
        ' double-click.
        ModernSkin.SkinGrid(Me.gv_data)
        Me.gv_data.RowTemplate.Height = 36
        Me.gv_data.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        Me.gv_data.MultiSelect = False

        ' Attached once, so every later bind from Search restyles the grid and updates the
        ' summary.
        AddHandler Me.gv_data.DataBindingComplete, AddressOf Grid_DataBindingComplete

    End Sub

    ''' <summary>
    ''' FillColor runs in Load and sets the header and cell colours from settings. This handler runs
    ''' after each bind, including the first search in Load, so the theme colours win.
    ''' </summary>
    Private Sub Grid_DataBindingComplete(sender As Object, e As DataGridViewBindingCompleteEventArgs)

        ' FillColor forces black text - re-map it after every bind.
        Me.gv_data.ColumnHeadersDefaultCellStyle.BackColor = ModernTheme.Accent
        Me.gv_data.ColumnHeadersDefaultCellStyle.ForeColor = Color.White
        Me.gv_data.DefaultCellStyle.ForeColor = ModernTheme.TextPrimary
        Me.gv_data.DefaultCellStyle.SelectionBackColor = ModernTheme.AccentSoft
        Me.gv_data.DefaultCellStyle.SelectionForeColor = ModernTheme.TextPrimary
        Me.gv_data.AlternatingRowsDefaultCellStyle.BackColor = ModernTheme.SurfaceAlt

        RecalculateSummary()

    End Sub

    ''' <summary>
    ''' Both totals are reset first, so a bind that returns no rows shows 0 and 0.00. For rows with
    ''' TotalValue 100, DBNull and 250.5, the count is 3 and the total is 350.5, because NULL values
    ''' count as rows but add nothing.
    ''' </summary>
    Private Sub RecalculateSummary()

        _resultCount = 0
        _resultTotal = 0

        Try

            For Each row As DataGridViewRow In Me.gv_data.Rows
                ' The blank new-row placeholder is not an invoice and is left out of the count.
                If row.IsNewRow Then Continue For

                _resultCount += 1

                Dim cell = row.Cells("Col_TotalValue")
                If cell IsNot Nothing AndAlso cell.Value IsNot Nothing AndAlso Not IsDBNull(cell.Value) Then
                    _resultTotal += Convert.ToDouble(cell.Value)
                End If

            Next

        Catch ex As Exception
            Log_Error(Me.Name, "RecalculateSummary", ex)
        End Try

        ' Invalidate makes the strip repaint with the new figures. The check covers a bind that
        ' happens before BuildSummary has run.
        If _summaryBar IsNot Nothing Then _summaryBar.Invalidate()

    End Sub

    ' ------------------------------------------------------------------
    '  Live results strip - invoice count and the combined value of
    '  every listed invoice, for a quick read on the search results.
    ' ------------------------------------------------------------------
    Private Sub BuildSummary()

        ' Docked at the bottom, the strip takes its space before GroupBox2 fills the remainder, as
        ' set by ArrangeDockOrder.
        _summaryBar = New ModernPanel()
        _summaryBar.Dock = DockStyle.Bottom
        _summaryBar.Height = SummaryHeight
        _summaryBar.BackColor = ModernTheme.Surface
        _summaryBar.EdgeColor = ModernTheme.Border
        _summaryBar.EdgeSide = DockStyle.Top
        AddHandler _summaryBar.Paint, AddressOf Summary_Paint

        Me.Controls.Add(_summaryBar)

    End Sub

    ''' <summary>
    ''' Both metrics are laid out from the right edge. The count box spans w-250 to w-20, and the
    ''' total box spans w-520 to w-270, leaving a 20 px gap between them.
    ''' </summary>
    Private Sub Summary_Paint(sender As Object, e As PaintEventArgs)

        Dim g = e.Graphics
        ModernTheme.PrepareGraphics(g)

        Dim w = _summaryBar.Width

        ' N0 shows 1234 as "1,234" and N2 shows 350.5 as "350.50", with separators following the
        ' current culture.
        DrawMetric(g, New Rectangle(w - 250, 8, 230, 34), UiText.T("عدد الفواتير"), _resultCount.ToString("N0"), ModernTheme.TextPrimary)
        DrawMetric(g, New Rectangle(w - 520, 8, 250, 34), UiText.T("إجمالي القيمة"), _resultTotal.ToString("N2"), ModernTheme.Accent)

    End Sub

    ''' <summary>
    ''' The caption is measured and placed against the area's right edge. The value fills the width
    ''' left of it, right-aligned, so it sits just before the caption. For a 230 px area whose
    ''' caption measures 60 px, capWidth is 66 and the value box is 230 - 66 - 6 = 158 px wide.
    ''' </summary>
    Private Sub DrawMetric(g As Graphics, area As Rectangle, caption As String, value As String, tone As Color)

        Using nf As New StringFormat() With {
            .Alignment = StringAlignment.Far,
            .LineAlignment = StringAlignment.Center,
            .FormatFlags = StringFormatFlags.NoWrap}

            Using f As Font = ModernTheme.CaptionFont
                ' The extra 6 px gives the caption room so the measured text is not clipped.
                Dim capWidth As Integer = CInt(g.MeasureString(caption, f).Width) + 6
                Using b As New SolidBrush(ModernTheme.TextSecondary)

                    g.DrawString(caption, f, b, New RectangleF(area.Right - capWidth, area.Y, capWidth, area.Height), nf)

                End Using

                Using vf As Font = ModernTheme.GetFont(13, FontStyle.Bold)
                    Using vb As New SolidBrush(tone)

                        g.DrawString(value, vf, vb, New RectangleF(area.X, area.Y, area.Width - capWidth - 6, area.Height), nf)

                    End Using
                End Using
            End Using

        End Using

    End Sub

    ' ------------------------------------------------------------------
    '  Lay the chrome out so the docking order is deterministic:
    '  grid fills the centre, the date bar hugs its top, the summary
    '  strip hugs the bottom and the modern title bar spans the top.
    ' ------------------------------------------------------------------
    Private Sub ArrangeDockOrder()

        ' WinForms docks controls from the highest child index down. The header (4) takes the top,
        ' the summary (3) takes the bottom, GroupBox1 (2) goes under the header and lbl_Error (1)
        ' comes next. GroupBox2 (0) is handled last and fills what remains.
        SetIndexSafe(Me.GroupBox2, 0)
        SetIndexSafe(Me.lbl_Error, 1)
        SetIndexSafe(Me.GroupBox1, 2)
        SetIndexSafe(_summaryBar, 3)
        SetIndexSafe(_headerBar, 4)

    End Sub

    ''' <summary>
    ''' Controls that are missing or not direct children of the form are skipped, because
    ''' SetChildIndex applies only to this form's own collection. The index is capped at the last
    ''' slot, so with 4 children a request for 4 becomes 3.
    ''' </summary>
    Private Sub SetIndexSafe(ctl As Control, index As Integer)
        If ctl Is Nothing OrElse ctl.Parent IsNot Me Then Exit Sub
        Me.Controls.SetChildIndex(ctl, Math.Min(index, Me.Controls.Count - 1))
    End Sub

End Class
