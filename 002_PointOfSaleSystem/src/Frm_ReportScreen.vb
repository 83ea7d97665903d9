''' <summary>
''' Serves as a hub from which the user opens report screens. The constructor sets the language from
''' settings before anything reads it, then builds the designer controls and applies the styled
''' design once. The design hides the older report buttons and adds a top header holding the title
''' and the exit button. Below the header, a scrolling grid shows one card per report screen the
''' user may view. Clicking a card builds a new instance of that screen and opens it through
''' AppPermissions.ShowGuarded.
''' </summary>
Public Class Frm_ReportScreen
    Public Sub New()
        ' A setting value of 1 selects Arabic and any other value selects English. BuildHeader
        ' later reads LanguageID to choose the title text, so this must run first.
        If My.Settings.LanguagID = 1 Then
            PublicVariables.LanguageID = Languages.Arabic
        Else
            PublicVariables.LanguageID = Languages.English
        End If

        ''''''''''''''''''''''''''''''
        ChangeLayoutForm()
        ''''''''''''''''''''''''''''''
  
        ' This call is required by the designer.
        InitializeComponent()
        ' This comes after InitializeComponent because it hides and restyles designer-created
        ' buttons such as Btn_Exit.
        ApplyModernDesign()
  
    End Sub

    Private Sub Btn_PurchaseRep_Click(sender As Object, e As EventArgs) Handles Btn_PurchaseRep.Click

        ' This handler opens the screen modally with no permission check. The button is hidden by
        ' BuildGrid, so users reach this report through its grid card instead.
        Dim F As New Frm_PurchaseRep
        F.ShowDialog()
    End Sub

    Private Sub Btn_SalesRep_Click(sender As Object, e As EventArgs) Handles Btn_SalesRep.Click
        Dim F As New Frm_SalesRep
        F.ShowDialog()
    End Sub

    Private Sub Btn_CustAccount_Click(sender As Object, e As EventArgs) Handles Btn_CustAccount.Click
        Dim F As New Frm_CustAccountStatement
        ' Show makes the statement window modeless, so this hub stays usable while it is open,
        ' unlike the two modal handlers.
        F.Show()
    End Sub

    Private Sub Btn_Exit_Click(sender As Object, e As EventArgs) Handles Btn_Exit.Click
        Me.Close()
    End Sub

#Region "Modern design (scoped to this screen)"

    ''' <summary>
    ''' Prevents a second call from adding a duplicate header and grid.
    ''' </summary>
    Private _reportsDesignApplied As Boolean

    Private _header As ModernPanel
    Private _title As Label
    ''' <summary>
    ''' Sizes are in raw pixels; setting AutoScaleMode to None in ApplyModernDesign keeps them from
    ''' being rescaled.
    ''' </summary>
    Private Const HeaderHeight As Integer = 56

    ' Card metrics.
    Private Const CardWidth As Integer = 340
    Private Const CardHeight As Integer = 96

    Friend Sub ApplyModernDesign()
        If _reportsDesignApplied Then Exit Sub
        ' The flag is set before the Try block, so a build that fails partway is logged and not
        ' retried.
        _reportsDesignApplied = True
        Try
            ModernTheme.LoadAccentFromSettings(Convert.ToString(My.Settings("SystemColor")))
            Me.SuspendLayout()
            Me.AutoScaleMode = AutoScaleMode.None

            Me.BackColor = ModernTheme.Canvas

            ModernTheme.EnableDoubleBuffer(Me)
            ModernSkin.Apply(Me)

            BuildHeader()
            BuildGrid()

            Me.ResumeLayout(True)
            ' Runs after ResumeLayout so the header's docked size is final before the title and
            ' button are placed.
            LayoutHeader()
        Catch ex As Exception
            Log_Error(Me.Name, "ApplyModernDesign", ex)
        End Try
    End Sub

    Private Sub BuildHeader()
        _header = New ModernPanel()
        _header.Dock = DockStyle.Top
        _header.Height = HeaderHeight
        _header.BackColor = ModernTheme.Surface
        _header.EdgeColor = ModernTheme.Border
        _header.EdgeSide = DockStyle.Bottom

        _title = New Label()
        _title.AutoSize = True
        _title.BackColor = Color.Transparent
        _title.ForeColor = ModernTheme.TextPrimary
        _title.Font = ModernTheme.GetFont(14.0F, FontStyle.Bold)
        _title.Text = If(PublicVariables.LanguageID = Languages.Arabic, "التقارير", "Reports")
        _header.Controls.Add(_title)

        Btn_Exit.Dock = DockStyle.None
        Btn_Exit.Size = New Size(42, 32)
        Btn_Exit.FlatStyle = FlatStyle.Flat
        Btn_Exit.FlatAppearance.BorderSize = 0
        Btn_Exit.Cursor = Cursors.Hand
        _header.Controls.Add(Btn_Exit)

        Me.Controls.Add(_header)
        ' Docking handles the highest child index first. Giving the header the top index lets it
        ' claim the top strip before the Fill grid, which is at index 0, takes the remaining
        ' space.
        ModernLayout.SetChildIndexSafe(_header, Me.Controls.Count - 1)

        ' Keeps the title and button positioned whenever the header is resized.
        AddHandler _header.Resize, AddressOf LayoutHeader
    End Sub

    Private Sub LayoutHeader()
        If _header Is Nothing Then Exit Sub
        Dim h As Integer = _header.ClientSize.Height
        ' The title is placed at the right edge and the exit button at the left. For example, an
        ' 800-pixel-wide header with a 90-pixel title puts the title at x=686, and a 32-pixel
        ' button in a 56-pixel header sits at y=12.
        _title.Location = New Point(_header.ClientSize.Width - _title.Width - 24, (h - _title.Height) \ 2)
        Btn_Exit.Location = New Point(18, (h - Btn_Exit.Height) \ 2)
        _header.Invalidate()
    End Sub

    ' Reports hub grid. Each card opens a report screen and is
    ' shown only when the user may view that screen.
    Private Sub BuildGrid()
        ' The legacy report buttons are superseded by the grid.
        Btn_SalesRep.Visible = False
        Btn_PurchaseRep.Visible = False
        Btn_CustAccount.Visible = False

        Dim grid As New FlowLayoutPanel()
        grid.Dock = DockStyle.Fill
        grid.AutoScroll = True
        grid.Padding = New Padding(18, 16, 18, 16)
        grid.BackColor = ModernTheme.Canvas
        grid.FlowDirection = FlowDirection.LeftToRight

        AddCard(grid, "Frm_SalesRep", UiText.T("تقرير المبيعات"), UiText.T("الفواتير والأصناف والمرتجعات والضريبة"),
                LineIcons.Kind.Reports, Function() New Frm_SalesRep)
        AddCard(grid, "Frm_BranchCompare", UiText.T("مقارنة الفروع"), UiText.T("المبيعات والفواتير والربح واتجاه كل فرع وأصنافه"),
                LineIcons.Kind.Branches, Function() New Frm_BranchCompare)
        AddCard(grid, "Frm_PurchaseRep", UiText.T("تقرير المشتريات"), UiText.T("فواتير الشراء حسب المورد والصنف والفترة"),
                LineIcons.Kind.Purchases, Function() New Frm_PurchaseRep)
        AddCard(grid, "Frm_CustAccountStatement", UiText.T("كشف حساب عميل"), UiText.T("الفواتير والسندات والرصيد لكل عميل"),
                LineIcons.Kind.Customers, Function() New Frm_CustAccountStatement)
        AddCard(grid, "Frm_ExpenseReports", UiText.T("تقرير المصاريف"), UiText.T("المصاريف حسب النوع والفترة"),
                LineIcons.Kind.Expenses, Function() New Frm_ExpenseReports)
        AddCard(grid, "Frm_ItemMovementReport", UiText.T("حركة المادة"), UiText.T("حركات المخزون ومطابقة الأرصدة"),
                LineIcons.Kind.Branches, Function() New Frm_ItemMovementReport)
        AddCard(grid, "Frm_ProcurementReports", UiText.T("تحليل المشتريات"), UiText.T("طلبات الشراء والموردون والأوامر"),
                LineIcons.Kind.Dashboard, Function() New Frm_ProcurementReports)
        AddCard(grid, "Frm_HR_Reports", UiText.T("تقارير الموارد البشرية"), UiText.T("الموظفون والحضور والرواتب"),
                LineIcons.Kind.People, Function() New Frm_HR_Reports)

        ' If AddCard skipped every screen, a hint label is shown instead of an empty grid.
        If grid.Controls.Count = 0 Then
            grid.Controls.Add(New Label() With {
                .AutoSize = True,
                .Text = UiText.T("لا توجد تقارير ضمن صلاحياتك."),
                .Font = ModernTheme.GetFont(11.0F, FontStyle.Regular),
                .ForeColor = ModernTheme.TextSecondary})
        End If

        Me.Controls.Add(grid)
        ModernLayout.SetChildIndexSafe(grid, 0)
    End Sub

    ''' <summary>
    ''' screenKey is used both for the permission check and for the card's control name. open is
    ''' called on every click, so each click builds a fresh form.
    ''' </summary>
    Private Sub AddCard(host As Control, screenKey As String, title As String, detail As String,
                        icon As LineIcons.Kind, open As Func(Of Form))
        ' Hide the card entirely when the user lacks access.
        If Not AppPermissions.CanView(screenKey) Then Exit Sub

        Dim card As New Panel()
        card.Size = New Size(CardWidth, CardHeight)
        card.Margin = New Padding(8)
        card.BackColor = ModernTheme.Surface
        card.BorderStyle = BorderStyle.FixedSingle
        card.Cursor = Cursors.Hand
        card.Name = "card_" & screenKey

        Dim ic As New PictureBox()
        ic.Dock = DockStyle.Right
        ic.Width = 62
        ic.SizeMode = PictureBoxSizeMode.CenterImage
        ic.Image = LineIcons.Get_(icon, 30, ModernTheme.Accent)
        ic.BackColor = Color.Transparent

        Dim t As New Label()
        t.Text = title
        t.Dock = DockStyle.Top
        t.Height = 36
        t.Font = ModernTheme.GetFont(12.0F, FontStyle.Bold)
        t.TextAlign = ContentAlignment.BottomLeft
        t.ForeColor = ModernTheme.TextPrimary
        t.BackColor = Color.Transparent

        Dim d As New Label()
        d.Text = detail
        d.Dock = DockStyle.Fill
        d.Font = ModernTheme.GetFont(9.5F, FontStyle.Regular)
        d.AutoEllipsis = True
        d.TextAlign = ContentAlignment.TopLeft
        d.ForeColor = ModernTheme.TextSecondary
        d.BackColor = Color.Transparent

        ' Controls are added in the order Fill, Top, then Right. Docking handles them in reverse,
        ' so the icon takes the right 62 pixels, the title takes the top 36 pixels of what is
        ' left, and the detail fills the rest.
        card.Controls.Add(d)
        card.Controls.Add(t)
        card.Controls.Add(ic)

        Dim clickHandler As New EventHandler(Sub() AppPermissions.ShowGuarded(open(), Me))
        Dim hoverIn As New EventHandler(Sub() card.BackColor = ModernTheme.SurfaceAlt)
        Dim hoverOut As New EventHandler(Sub() card.BackColor = ModernTheme.Surface)
        ' Child controls receive their own mouse events, so the same handlers are attached to the
        ' card and all three children. Moving from the card onto a child fires the card's leave
        ' and then the child's enter, which keeps the hover colour.
        For Each ctl As Control In {card, ic, t, d}
            AddHandler ctl.Click, clickHandler
            AddHandler ctl.MouseEnter, hoverIn
            AddHandler ctl.MouseLeave, hoverOut
        Next

        host.Controls.Add(card)
    End Sub

#End Region

End Class
