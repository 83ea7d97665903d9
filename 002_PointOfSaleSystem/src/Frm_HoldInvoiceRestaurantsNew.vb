' Shows every hold table as a card in a grid, and the cashier either parks the current sale on a
' free table or picks a busy one to bring its held invoice back, depending on IsUsed. The caller
' sets the input properties before showing the form. Load then builds the top bar, draws the cards
' with CreatDynamicHold and reads permissions. Clicks from the grid, from search results, or from
' the automatic barber path all meet in Pnl_Hold_ClickCore, which writes the hold or sets HoldID
' and then closes with DialogResult.OK. The split/merge toggles and the layout-design toggle
' change what a click does, and the layout designer moves cards to saved positions that override
' the default grid.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports SELNOLOR

Public Class Frm_HoldInvoiceRestaurantsNew

    ''' <summary>
    ''' The card constants set both the painted card size and the grid step. Each step is the card
    ''' plus the gap, so 198 px across and 138 px down.
    ''' </summary>
    Friend Const CardWidth As Integer = 184
    Friend Const CardHeight As Integer = 124
    Friend Const CardGap As Integer = 14
    ''' <summary>
    ''' The occupied/free counts label. It is filled by ShowTableCounts after each rebuild and
    ''' docked into the centre of the top bar.
    ''' </summary>
    Private ReadOnly _counts As New Label()
    ''' <summary>
    ''' A subtitle under the title. Its text depends on IsUsed and Total, so both must be set before
    ''' the form loads.
    ''' </summary>
    Private ReadOnly _hint As New Label()
    ''' <summary>
    ''' خانة بحث — تطابق رقم الطاولة أو اسم العميل وتصفّي شبكة الطاولات.
    ''' </summary>
    Private ReadOnly _finder As New LookupBox() With {
        .Name = "Lkp_HoldFinder",
        .MinChars = 1,
        .ShowAdvanced = False,
        .Height = 38,
        .MaxResults = 12,
        .PopupWidth = 520,
        .PopupRows = 8,
        .PopupRowHeight = 40,
        .PopupFontSize = 12.0F,
        .Placeholder = UiText.T("ابحث برقم الطاولة أو اسم العميل"),
        .NoMatchHint = UiText.T("لا طاولة بهذا الاسم أو الرقم")}
    ''' <summary>خريطة الطاولة → العميل — تُبنى مرّة لكل رسم ليُربط العميل عن أي طاولة.</summary>
    Private ReadOnly _customers As New Dictionary(Of String, String)(System.StringComparer.OrdinalIgnoreCase)
    ''' <summary>
    ''' Sets the shared language from the saved setting before InitializeComponent builds the
    ''' controls. A setting of 1 gives Arabic and any other value gives English.
    ''' </summary>
    Public Sub New()

        If My.Settings.LanguagID = 1 Then
            PublicVariables.LanguageID = Languages.Arabic
        Else
            PublicVariables.LanguageID = Languages.English
        End If
        PublicFunctions.ChangeLayoutForm()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    ''' <summary>
    ''' Selects the mode. False means parking the current sale on a table, and True means retrieving
    ''' a held invoice from an occupied table. It decides which cards are enabled and which branch a
    ''' click takes.
    ''' </summary>
    Property IsUsed() As Boolean = False
    Property Isbarber() As Boolean = False
    ''' <summary>
    ''' The sale lines to park. Only rows whose SInvoiceID is -1 are inserted as new hold details.
    ''' </summary>
    Property DtDetailsInvoice() As DataTable = New DataTable
    ''' <summary>
    ''' The sale total. It is written to the hold header and shown in the hint with three decimals.
    ''' </summary>
    Property Total() As Double = 0
    Property StoreID() As Integer = 0
    Property CustomerID() As Integer = 0
    Property DtHold() As New DataTable
    ''' <summary>
    ''' The result for the caller in retrieve mode. It stays "-1" unless the clicked table has at
    ''' least one held detail line.
    ''' </summary>
    Property HoldID() As String = "-1"
    Property AutoHold() As Boolean = False
    ''' <summary>
    ''' يبني شريط الشاشة فوق شبكة الطاولات — العنوان والتلميح والعدّ وخانة البحث
    ''' وأزرار الإغلاق والتصميم والدمج والتقسيم.
    ''' </summary>
    Private Sub ApplyTablesDesign()

        ' Any failure is logged, and layout is resumed in the Catch so the form is not left
        ' suspended.
        Try
            ScreenStyle.MarkEmbedded(Me)
            ModernTheme.LoadAccentFromSettings(System.Convert.ToString(My.Settings("SystemColor")))

            SuspendLayout()

            WindowState = FormWindowState.Normal
            FormBorderStyle = FormBorderStyle.None
            ' The borderless form covers the working area of the screen under the cursor, so it
            ' opens on the monitor where the cashier is working.
            Bounds = Screen.FromPoint(Cursor.Position).WorkingArea

            BackColor = ModernTheme.Canvas
            ' KeyPreview lets the form-level KeyDown handler added below catch Escape even while a
            ' card or the search box has focus.
            KeyPreview = True
            ModernTheme.EnableDoubleBuffer(Me)
            ModernTheme.EnableDoubleBuffer(Pnl_Hold)

            lbl_Error.Visible = False

            Pnl_Hold.BackColor = ModernTheme.Canvas
            Pnl_Hold.BorderStyle = BorderStyle.None
            Pnl_Hold.AutoScroll = True
            Pnl_Hold.Dock = DockStyle.Fill
            GroupBox1.Visible = False

            Dim Bar As New Panel() With {.Dock = DockStyle.Top, .Height = 70, .BackColor = ModernTheme.Surface}

            ' Fixing RightToLeft to No keeps the close, design, merge and split buttons in the
            ' same order even when the form is laid out right to left.
            Dim Cluster As New FlowLayoutPanel() With {
                .Dock = DockStyle.Left, .AutoSize = True, .WrapContents = False,
                .RightToLeft = RightToLeft.No, .BackColor = ModernTheme.Surface,
                .Padding = New Padding(0, 15, 0, 0)}
            ' The designer's close and design buttons are restyled and moved into the cluster, not
            ' recreated, so their Click handlers still fire.
            StyleClose()
            Cluster.Controls.Add(Button1)
            StyleDesignButton()
            Cluster.Controls.Add(btn_Upgrade)
            Cluster.Controls.Add(ToggleButton(CB_Concat, UiText.T("دمج")))
            Cluster.Controls.Add(ToggleButton(CB_Split, UiText.T("تقسيم الطاولة")))

            Dim TitleBlock As New Panel() With {
                .Dock = DockStyle.Right, .Width = 360, .BackColor = ModernTheme.Surface,
                .Padding = New Padding(0, 10, 18, 8)}
            _hint.Dock = DockStyle.Top
            _hint.Height = 24
            _hint.TextAlign = ContentAlignment.MiddleLeft
            _hint.Font = ModernTheme.GetFont(10.0F, FontStyle.Bold)
            _hint.ForeColor = ModernTheme.Accent
            _hint.Text = If(IsUsed, UiText.T("اختر طاولة مشغولة لاسترجاع فاتورتها"),
                UiText.T("اختر طاولة فارغة لتعليق الفاتورة  ·  ") & Total.ToString("N3"))
            Dim Title As New Label() With {
                .Text = UiText.T("الطاولات"), .Dock = DockStyle.Top, .Height = 30,
                .TextAlign = ContentAlignment.MiddleLeft,
                .Font = ModernTheme.GetFont(15.0F, FontStyle.Bold),
                .ForeColor = ModernTheme.TextPrimary}
            ' Both labels dock to the top, and the one added later is docked first. That puts
            ' Title above the hint.
            TitleBlock.Controls.Add(_hint)
            TitleBlock.Controls.Add(Title)

            ' العدّ يملأ وسط الشريط بين الأزرار والبحث
            _counts.Dock = DockStyle.Fill
            _counts.TextAlign = ContentAlignment.MiddleCenter
            _counts.Font = ModernTheme.GetFont(11.0F, FontStyle.Bold)
            _counts.ForeColor = ModernTheme.TextSecondary

            Dim FinderStrip As New Panel() With {
                .Dock = DockStyle.Right, .Width = 340, .BackColor = ModernTheme.Surface,
                .Padding = New Padding(0, 16, 8, CardGap)}
            ' The search box gets its rows from FindTables instead of the database. Its
            ' TextChanged event also filters the grid on every keystroke.
            _finder.Dock = DockStyle.Fill
            ' البحث محلي عن كل الطاولات — الفلتر على الشبكة يظهر المطابقين ويُخفي الباقي
            ' فلا يضيع الكاشير بين البطاقات قبل اختيار واحدة.
            _finder.LocalSearch = AddressOf FindTables
            AddHandler _finder.ItemSelected, AddressOf Finder_Selected
            AddHandler _finder.Input.TextChanged, Sub() FilterCards()
            FinderStrip.Controls.Add(_finder)

            ' Docking follows the reverse of the order added. TitleBlock and FinderStrip take the
            ' right edge first, Cluster takes the left, and _counts is added first so it fills
            ' what remains in the middle.
            Bar.Controls.Add(_counts)
            Bar.Controls.Add(Cluster)
            Bar.Controls.Add(FinderStrip)
            Bar.Controls.Add(TitleBlock)
            Controls.Add(Bar)

            ' Bringing the panel to the front makes it dock last, so its Fill takes only the area
            ' below the bar.
            Pnl_Hold.BringToFront()
            ResumeLayout(True)
            AddHandler KeyDown, Sub(s, e)
                                    If e.KeyCode = Keys.Escape Then Close()
                                End Sub
            UiFx.SmoothOpen(Me)

        Catch ex As Exception
            ResumeLayout(True)
            PublicFunctions.Log_Error(Name, "ApplyTablesDesign", ex)
        End Try

    End Sub
    Private Sub StyleClose()

        Button1.Parent = Nothing
        Button1.Size = New Size(52, 40)
        Button1.Margin = New Padding(8, 0, 8, 0)
        Button1.BackgroundImage = Nothing
        Button1.Image = Nothing
        Button1.Text = "✕"
        Button1.Font = ModernTheme.GetFont(13.0F, FontStyle.Bold)
        Button1.FlatStyle = FlatStyle.Flat
        Button1.FlatAppearance.BorderSize = 0
        Button1.FlatAppearance.MouseOverBackColor = ModernTheme.Mix(ModernTheme.Surface, ModernTheme.Danger, 0.14F)
        Button1.BackColor = ModernTheme.Surface
        Button1.ForeColor = ModernTheme.TextSecondary
        Button1.Cursor = Cursors.Hand

    End Sub
    Private Sub StyleDesignButton()

        btn_Upgrade.Parent = Nothing
        btn_Upgrade.Size = New Size(CardHeight, 40)
        btn_Upgrade.Margin = New Padding(0, 0, 8, 0)
        btn_Upgrade.FlatStyle = FlatStyle.Flat
        btn_Upgrade.FlatAppearance.BorderSize = 1
        btn_Upgrade.FlatAppearance.BorderColor = ModernTheme.Border
        btn_Upgrade.FlatAppearance.MouseOverBackColor = ModernTheme.AccentSoft
        btn_Upgrade.BackColor = ModernTheme.Surface
        btn_Upgrade.ForeColor = ModernTheme.TextPrimary
        btn_Upgrade.Font = ModernTheme.GetFont(9.5F, FontStyle.Bold)
        btn_Upgrade.Cursor = Cursors.Hand

    End Sub
    ''' <summary>زر مفتاح بهوية المشروع يبرز عند المرور مثل زر التصميم.</summary>
    Private Shared Function ToggleButton(cb As CheckBox, caption As String) As CheckBox

        ' The checkbox is detached from its designer place so the caller can add it to the button
        ' cluster. A caption longer than 6 characters gets the 124 px width used for the design
        ' button, and a shorter one, such as 3 characters, gets 84 px.
        cb.Parent = Nothing
        cb.AutoSize = False
        cb.Appearance = Appearance.Button
        cb.Text = caption
        cb.TextAlign = ContentAlignment.MiddleCenter
        cb.Size = New Size(If(caption.Length > 6, CardHeight, 84), 40)
        cb.Margin = New Padding(0, 0, 8, 0)
        cb.FlatStyle = FlatStyle.Flat
        cb.FlatAppearance.BorderSize = 1
        cb.FlatAppearance.BorderColor = ModernTheme.Border
        cb.FlatAppearance.CheckedBackColor = ModernTheme.AccentSoft
        cb.FlatAppearance.MouseOverBackColor = ModernTheme.AccentSoft
        cb.BackColor = ModernTheme.Surface
        cb.ForeColor = ModernTheme.TextPrimary
        cb.Font = ModernTheme.GetFont(9.5F, FontStyle.Bold)
        cb.Cursor = Cursors.Hand
        Return cb

    End Function
    ''' <summary>
    ''' Rebuilds the whole grid from the hold-invoice table. Load, the end of a split, and leaving
    ''' design mode all call it.
    ''' </summary>
    Public Sub CreatDynamicHold()


        ' The old cards are copied out before Clear so each one, and any font it owns, can be
        ' disposed after leaving the panel. The shared default font is skipped.
        Dim OldCards As Control() = Pnl_Hold.Controls.Cast(Of Control)().ToArray()
        Pnl_Hold.Controls.Clear()
        For Each OldCard As Control In OldCards
            Dim OldFont As Font = OldCard.Font
            OldCard.Dispose()
            If OldFont IsNot Control.DefaultFont Then OldFont.Dispose()
        Next
        Dim _DaHoldInvoice As New DA_POS.DA_HoldInvoice
        Dim DtInvoice As DataTable = _DaHoldInvoice.SelectAll
        Dim Images = DA_POS.DA_HoldTables.Images()
        ' The customer map is reloaded before any card is styled, because StyleTableCard and the
        ' search both read it through CustomerOf.
        LoadCustomers()

        ' With no hold tables the panel stays empty and the method returns early.
        If DtInvoice.Rows.Count = 0 Then
            Exit Sub
        End If

        ' شبكة ثابتة من بطاقات بأحجام ومسافات موحدة، والترتيب المحفوظ يغلبها.
        Dim Col As Integer = TableColumns()
        Dim StepX As Integer = CardWidth + CardGap
        Dim StepY As Integer = CardHeight + CardGap
        Dim Saved As Dictionary(Of String, Point) = Storage.LoadLayout()

        For i As Integer = 0 To DtInvoice.Rows.Count - 1

            Dim Ok As Boolean = False

            If IsDBNull(DtInvoice.Rows(i).Item("StartDate")) _
            And IsDBNull(DtInvoice.Rows(i).Item("EndDate")) Then

                Ok = False

            ElseIf Not IsDBNull(DtInvoice.Rows(i).Item("StartDate")) _
            And IsDBNull(DtInvoice.Rows(i).Item("EndDate")) _
            And Frm_Login.UserType <> PublicVariables.UserType.barber Then

                Ok = True

            End If

            If Not IsDBNull(DtInvoice.Rows(i).Item("StartDate")) _
            And IsDBNull(DtInvoice.Rows(i).Item("EndDate")) _
            And Frm_Login.UserType <> PublicVariables.UserType.barber Then

                Ok = False

            End If

            ' Each card is a real Button named and labelled with the table ID. That name is the
            ' key for saved positions, the customer map, the filter and the search results.
            Dim Card As New Button()
            Card.Width = 180
            Card.Height = 120

            Card.Name = DtInvoice.Rows(i).Item("ID")
            Card.Cursor = Cursors.Hand
            Card.Font = New Font("Time New Roman", 7.75, FontStyle.Bold)
            Card.BackColor = Color.White
            Card.ForeColor = Color.Blue
            Card.Text = DtInvoice.Rows(i).Item("ID")
            Card.FlatAppearance.BorderSize = 0
            Card.FlatAppearance.BorderColor = Color.Gray
            Card.FlatStyle = FlatStyle.Flat

            ' The table picture is taken from the image set loaded once above. StyleTableCard
            ' later moves it from the button into its own painting.
            Dim img As Bitmap = Frm_HoldTables.TableImage(Images, Convert.ToString(DtInvoice.Rows(i).Item("ID")))
            Card.Image = img
            If Not IsNothing(Card.Image) Then

            Else
                Card.TextAlign = ContentAlignment.MiddleCenter
            End If

            Card.TextAlign = ContentAlignment.BottomCenter

            ' HoldStatus True means the table is occupied. The red/green text colour is later
            ' hidden by the custom Paint handler.
            If DtInvoice.Rows(i).Item("HoldStatus") = True Then
                Card.ForeColor = Color.Red

            Else
                Card.ForeColor = Color.Green
            End If

            Card.BackColor = Color.White

            ' When parking a sale, occupied tables are disabled unless Ok is set. When retrieving,
            ' free tables are disabled, and so is any table with Ok set.
            If IsUsed = False Then

                If DtInvoice.Rows(i).Item("HoldStatus") = True And Ok = False Then

                    Card.Enabled = False
                Else
                    Card.Enabled = True
                End If
            Else

                If DtInvoice.Rows(i).Item("HoldStatus") = False Or Ok = True Then
                    Card.Enabled = False
                Else
                    Card.Enabled = True
                End If
            End If

            ' Cards fill rows left to right in grid order. With 9 columns, card 10 lands at row 1,
            ' column 1, so Left = 20 + 198 = 218 and Top = 20 + 138 = 158.
            Dim cardRow As Integer = i \ Col
            Dim cardColumn As Integer = i Mod Col
            Card.Left = 20 + cardColumn * StepX
            Card.Top = 20 + cardRow * StepY
            ' الترتيب المحفوظ من التصميم يغلب الشبكة الافتراضية
            If Saved.ContainsKey(Card.Name) Then
                ' A position saved by the layout designer replaces the grid position for that
                ' table name only. Tables without a saved entry keep their grid slot.
                Card.Left = Saved(Card.Name).X
                Card.Top = Saved(Card.Name).Y
            End If

            ' عملية سحب الطاولات والتحكم بيها
            Designer.RegisterControl(Card)
            ' Registering with the designer before adding the Click handler lets the same card be
            ' dragged in design mode. In that mode Pnl_Hold_ClickCore ignores clicks.
            AddHandler Card.Click, AddressOf Pnl_Hold_Click

            ' الواجهة: الزر نفسه يُرسم كبطاقة معلومات.
            StyleTableCard(Card, DtInvoice.Rows(i))

            Pnl_Hold.Controls.Add(Card)

        Next

        ' The counts come from the same rows the cards were built from, so the label matches the
        ' grid.
        ShowTableCounts(DtInvoice)

    End Sub

    ''' <summary>
    ''' Applies the stored system and text colours. Load calls it before ApplyTablesDesign, which
    ''' then sets the panel and design-button colours again.
    ''' </summary>
    Public Sub FillColor()

        Pnl_Hold.BackColor = Color.White
        btn_Upgrade.BackColor = Color.FromArgb(CInt(My.Settings("SystemColor").ToString))
        Pnl_Hold.ForeColor = Color.White
        btn_Upgrade.ForeColor = Color.FromArgb(CInt(My.Settings("TextColor").ToString))

    End Sub

    ''' <summary>
    ''' خريطة كل طاولة معلّقة باسم عميل فاتورتها، بقراءة واحدة.
    ''' </summary>
    Private Sub LoadCustomers()

        ' The map is cleared first so a rebuild never keeps customers of tables that are no longer
        ' held. If the read fails, the error is logged and every table shows no customer.
        _customers.Clear()
        Try
            For Each R As DataRow In DA_POS.DA_HoldTables.Held().Rows
                _customers(Convert.ToString(R("ID"))) = Convert.ToString(R("CustName"))
            Next
        Catch ex As Exception
            PublicFunctions.Log_Error(Name, "LoadCustomers", ex)
        End Try

    End Sub
    ''' <summary>عميل الفاتورة المعلقة على الطاولة — لا قراءة قاعدة لكل بطاقة عند المرور.</summary>
    Private Function CustomerOf(ByVal table As String) As String

        ' Tables with no held invoice return an empty string, never Nothing. Callers check Length
        ' to decide whether a customer exists.
        Dim Name As String = Nothing
        Return If(_customers.TryGetValue(table, Name), Name, String.Empty)

    End Function
    ''' <summary>
    ''' تطابق الطلب مع الطاولة برقمها وباسم عميل فاتورتها — نفس المقياس في الفلتر
    ''' وفي نتائج البحث.
    ''' </summary>
    Private Function CardMatches(ByVal table As String, ByVal terms() As String) As Boolean

        ' The table name and customer name are normalised the same way as the typed terms. Every
        ' term must appear somewhere in the joined text, so "5 ali" matches table "5" held for a
        ' customer whose name contains "ali". With no terms, All returns True and every card
        ' matches.
        Dim Haystack As String = SearchableCombo.NormalizeArabic(table & " " & CustomerOf(table))
        Return terms.All(Function(t) Haystack.Contains(t))

    End Function
    ''' <summary>
    ''' Splits normalised text on spaces and drops empty pieces, so repeated spaces add no empty
    ''' terms.
    ''' </summary>
    Private Shared Function Terms(ByVal text As String) As String()

        Return SearchableCombo.NormalizeArabic(text).
            Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)

    End Function
    ''' <summary>
    ''' ما يكتبه الكاشير يصفّي الشبكة — المطابق يبقى في مكانه المعلوم وغير المطابق يُخفى.
    ''' </summary>
    Private Sub FilterCards()

        ' Hiding cards, rather than removing or reordering them, keeps each match at its usual
        ' spot in the grid. Clearing the box shows every card again.
        Dim Terms As String() = SearchableCombo.NormalizeArabic(_finder.Input.Text).
            Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
        For Each Card As Control In Pnl_Hold.Controls
            Card.Visible = CardMatches(Card.Name, Terms)
        Next

    End Sub
    ''' <summary>
    ''' Builds result rows in the column shape the search box expects. The ID column holds the
    ''' card's index in Pnl_Hold.Controls, not the table ID, and Finder_Selected uses that index to
    ''' find the card again.
    ''' </summary>
    Private Function FindTables(ByVal text As String, ByVal limit As Integer) As DataTable

        Dim Rows As New DataTable()
        Rows.Columns.Add("ID", GetType(Integer))
        Rows.Columns.Add("Code", GetType(String))
        Rows.Columns.Add("Name", GetType(String))
        Rows.Columns.Add("Info", GetType(String))
        Rows.Columns.Add("TotalRows", GetType(Integer))

        ' Matches are sorted with a Boolean key in descending order, so tables with a customer
        ' come first. OrderBy is stable, so the grid order is kept inside each group.
        Dim Words As String() = Terms(text)
        ' المشغولة أولاً — هي غالباً ما يطلبه الكاشير — ثم الفارغة باسمها أو رقمها
        Dim Matches As List(Of Control) = (
            From Card As Control In Pnl_Hold.Controls
            Where CardMatches(Card.Name, Words)
            Order By CustomerOf(Card.Name).Length > 0 Descending
            Select Card).ToList()

        ' Only the first limit matches become rows. TotalRows still carries the full match count,
        ' so the popup can tell the user more exist.
        For Each Card As Control In Matches.Take(limit)
            Dim Customer As String = CustomerOf(Card.Name)
            ' The Name column shows the customer when there is one and the table name otherwise.
            ' Disabled cards get a not-available note in Info.
            Rows.Rows.Add(Pnl_Hold.Controls.IndexOf(Card), Card.Name,
                If(Customer.Length > 0, Customer, Card.Name),
                If(Card.Enabled, String.Empty, UiText.T("غير متاحة الآن")),
                Matches.Count)
        Next

        Return Rows

    End Function
    Private Sub Finder_Selected(ByVal sender As Object, ByVal e As LookupSelectedEventArgs)

        ' The id is an index into the panel's controls. Out-of-range values are ignored, which
        ' covers a grid rebuilt between searching and selecting.
        Dim Index As Integer = e.Id
        If Index < 0 OrElse Index >= Pnl_Hold.Controls.Count Then Exit Sub

        Dim Card As Control = Pnl_Hold.Controls(Index)
        If Card.Enabled Then
            ' كما لو ضغطها في المخطط — فالاختيار والمنطق واحد.
            Pnl_Hold_Click(Card, EventArgs.Empty)
        Else
            ' طاولة غير متاحة لهذا الإجراء — تراها ولا تُفتح.
            Toast.Warn(Me, Card.Name & UiText.T(" غير متاحة لهذا الإجراء."))
        End If

    End Sub
    ''' <summary>كم طاولة مشغولة وكم فارغة — يرى الكاشير الوضع كله بلمحة.</summary>
    Private Sub ShowTableCounts(ByVal tables As DataTable)

        ' Example: 12 tables with 5 occupied gives "5 occupied · 7 free".
        Dim Busy As Integer = (From R As DataRow In tables.Rows
            Where CBool(R("HoldStatus"))).Count()
        _counts.Text = Busy & UiText.T(" مشغولة   ·   ") & tables.Rows.Count - Busy & UiText.T(" فارغة")

    End Sub
    Private Function TableColumns() As Integer

        ' Subtracts 28 px for the 20 px left offset and some margin, then fits as many 198 px
        ' steps as possible. A narrow 600 px screen gives 572 \ 198 = 2, which is raised to the
        ' minimum of 3 columns.
        Return Math.Max(3, (Screen.FromPoint(Cursor.Position).WorkingArea.Width - 28) \ (CardWidth + CardGap))

    End Function
    ''' <summary>مدّة إشغال الطاولة مقرّبة — دقائق ثم ساعات ثم تاريخ البدء.</summary>
    Private Shared Function Elapsed(ByVal value As Object) As String

        ' A null StartDate yields an empty string, so the card draws no time line.
        If IsDBNull(value) Then Return String.Empty
        ' CInt rounds the minutes. A start time in the future gives a negative count and falls
        ' into the "now" case. Examples: 45 minutes shows as minutes, 130 minutes shows as 130 \
        ' 60 = 2 hours, and 1440 or more shows the start date.
        Dim Minutes As Integer = CInt((Date.Now - Convert.ToDateTime(value)).TotalMinutes)
        If Minutes < 1 Then Return UiText.T("الآن")
        If Minutes < 60 Then Return UiText.T("منذ ") & Minutes & UiText.T(" د")
        If Minutes < 1440 Then Return UiText.T("منذ ") & Minutes \ 60 & UiText.T(" س")
        Return Convert.ToDateTime(value).ToString("yyyy/MM/dd")

    End Function
    ''' <summary>تزيّن الزر الحقيقي كبطاقة معلومات بدلاً من بناء عناصر وهمية متزامنة.</summary>
    Private Sub StyleTableCard(ByVal Card As Button, ByVal Row As DataRow)

        ' Every value the card paints is worked out once here and captured by the Paint closure. A
        ' change in the data only shows after CreatDynamicHold rebuilds the cards.
        Dim Busy As Boolean = CBool(Row("HoldStatus"))
        Dim TableName As String = Convert.ToString(Row("ID"))
        Dim Amount As String = If(Busy AndAlso Not IsDBNull(Row("Total")),
            Convert.ToDouble(Row("Total")).ToString("N3"), String.Empty)
        Dim Since As String = If(Busy, Elapsed(Row("StartDate")), String.Empty)
        Dim Customer As String = If(Busy, CustomerOf(TableName), String.Empty)
        ' The picture is kept for PaintCard, and Card.Image is cleared so the button does not draw
        ' it underneath the custom painting.
        Dim Picture As Image = Card.Image
        Dim Hot As Boolean = False

        Card.Image = Nothing
        ' The card grows from its initial 180 x 120 to the 184 x 124 card size the grid step is
        ' based on.
        Card.Size = New Size(CardWidth, CardHeight)
        Card.BackColor = ModernTheme.Canvas

        ' الإبراز عند مرور الفأرة يعيد رسم البطاقة وحدها.
        AddHandler Card.MouseEnter, Sub()
                                        ' Hot is a local captured by both mouse handlers and the
                                        ' Paint handler, so each card has its own hover state.
                                        ' Only that card is invalidated.
                                        Hot = True
                                        Card.Invalidate()
                                    End Sub
        AddHandler Card.MouseLeave, Sub()
                                        Hot = False
                                        Card.Invalidate()
                                    End Sub

        ' The handler paints over the whole button surface, so the button's own text and colours
        ' are not seen.
        AddHandler Card.Paint, Sub(s, e)
                                   PaintCard(e.Graphics, Card, TableName, Busy,
                                       Amount, Customer, Since, Picture, Hot)
                               End Sub

    End Sub
    ''' <summary>
    ''' البطاقة: اسم الطاولة وحالتها في أعلاها، والمشغولة تُبرز مبلغها وعميلها ومدّة
    ''' إشغالها، والفارغة تعرض صورة الطاولة، باهتة إذا كانت البطاقة معطّلة.
    ''' حافتها تضيء عند المرور.
    ''' </summary>
    Private Shared Sub PaintCard(ByVal g As Graphics, ByVal Card As Button,
        ByVal Name As String, ByVal Busy As Boolean, ByVal Amount As String,
        ByVal Customer As String, ByVal Since As String, ByVal Picture As Image, ByVal Hot As Boolean)

        ' The area is cleared to the canvas colour so the rounded corners of the face blend into
        ' the panel.
        ModernTheme.PrepareGraphics(g)
        g.Clear(ModernTheme.Canvas)

        Dim Status As Color = If(Busy, ModernTheme.Danger, ModernTheme.Success)
        ' Enabled state drives every colour choice. A disabled card gets muted name, state and
        ' amount colours, a plain border and a faded picture.
        Dim Live As Boolean = Card.Enabled
        Dim Face As New Rectangle(1, 1, Card.Width - 3, Card.Height - 3)
        ModernTheme.FillRounded(g, ModernTheme.Surface, Face, 10)
        ' The border uses the accent only when the card is both hovered and enabled. Otherwise it
        ' uses the strong border for live cards and the plain border for disabled ones.
        ModernTheme.DrawRounded(g, If(Hot AndAlso Live, ModernTheme.Accent, If(Live, ModernTheme.BorderStrong, ModernTheme.Border)), Face, 10, 1.0F)

        Dim NameColor As Color = If(Live, ModernTheme.TextPrimary, ModernTheme.TextSecondary)
        ' A disabled card's state colour is the status colour mixed 55% toward the surface.
        Dim StateColor As Color = If(Live, Status, ModernTheme.Mix(ModernTheme.Surface, Status, 0.55F))
        System.Windows.Forms.TextRenderer.DrawText(g, Name, ModernTheme.GetFont(11.0F, FontStyle.Bold),
            New Rectangle(12, 8, Card.Width - 90, 24), NameColor,
            TextFormatFlags.VerticalCenter Or TextFormatFlags.NoPadding)
        Dim StateText As String = If(Busy, UiText.T("مشغولة"), UiText.T("فارغة"))
        System.Windows.Forms.TextRenderer.DrawText(g, StateText, ModernTheme.GetFont(9.0F, FontStyle.Bold),
            New Rectangle(Card.Width - 92, 8, 66, 24), StateColor,
            TextFormatFlags.EndEllipsis Or TextFormatFlags.Right Or TextFormatFlags.RightToLeft Or TextFormatFlags.VerticalCenter Or TextFormatFlags.NoPadding)

        ' نقطة بلون الحالة بجانب نصّها.
        Using Dot As New SolidBrush(StateColor)
            ' The 8 px dot sits 21 px from the right edge, inside the right end of the state-text
            ' box that starts 92 px from the edge.
            g.FillEllipse(Dot, Card.Width - 21, 16, 8, 8)
        End Using

        ' An occupied card shows its amount, or a dash when Total is null, then the customer and
        ' time lines when they are not empty. A free card shows only its picture.
        If Busy Then
            System.Windows.Forms.TextRenderer.DrawText(g, If(Amount.Length > 0, Amount, "—"),
                ModernTheme.GetFont(16.0F, FontStyle.Bold), New Rectangle(8, 32, Card.Width - 16, 36),
                If(Live, ModernTheme.Accent, ModernTheme.TextSecondary),
                TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.NoPadding)
            If Customer.Length > 0 Then
                System.Windows.Forms.TextRenderer.DrawText(g, Customer, ModernTheme.GetFont(10.0F, FontStyle.Bold),
                    New Rectangle(8, 68, Card.Width - 16, 24), NameColor,
                    TextFormatFlags.EndEllipsis Or TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.NoPadding)
            End If
            If Since.Length > 0 Then
                System.Windows.Forms.TextRenderer.DrawText(g, Since, ModernTheme.CaptionFont,
                    New Rectangle(8, 94, Card.Width - 16, 22), ModernTheme.TextSecondary,
                    TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.NoPadding)
            End If
        ElseIf Picture IsNot Nothing Then
            Dim PictureHeight As Integer = 62
            ' The picture is 62 px high and keeps its aspect ratio, but is capped at the card
            ' width minus 40. Example: a 200 x 100 image scales to 124 px wide and is centred at x
            ' = (184 - 124) \ 2 = 30. Math.Max guards against a zero height.
            Dim PictureWidth As Integer = Math.Min(Card.Width - 40,
                CInt(Picture.Width * PictureHeight / Math.Max(1, Picture.Height)))
            Dim Box As New Rectangle((Card.Width - PictureWidth) \ 2, 44, PictureWidth, PictureHeight)
            If Live Then
                g.DrawImage(Picture, Box)
            Else
                Using Faded As New System.Drawing.Imaging.ImageAttributes()
                    ' A fresh ColorMatrix is the identity, so setting Matrix33 to 0.4 only scales
                    ' alpha. The picture draws at 40% opacity over the white face.
                    Dim WashToWhite As New System.Drawing.Imaging.ColorMatrix() With {.Matrix33 = 0.4F}
                    Faded.SetColorMatrix(WashToWhite)
                    g.DrawImage(Picture, Box, 0, 0, Picture.Width, Picture.Height,
                        GraphicsUnit.Pixel, Faded)
                End Using
            End If
        End If

    End Sub

    ''' <summary>
    ''' Designer and Storage are created in Load before the first CreatDynamicHold, which uses both.
    ''' </summary>
    Private Designer As TableLayoutDesigner
    Private Storage As TableLayoutStorage
    ''' <summary>
    ''' While True, card clicks only drag cards and never open or park an invoice.
    ''' </summary>
    Private IsDesignMode As Boolean = False
    Private DtPermissions As DataTable

    ''' <summary>
    ''' Set by either the split or the merge toggle. It sends the next card click to the split
    ''' dialog.
    ''' </summary>
    Private IsSplit As Boolean = False
    ''' <summary>
    ''' Filled only in the barber flow, with the hold table tied to the login point. When it is not
    ''' empty, ClickCore acts on that table instead of the clicked sender.
    ''' </summary>
    Private UserHoldID As String = ""
    ''' <summary>
    ''' In park mode this becomes the chosen table so the caller can print the order. It stays "-1"
    ''' otherwise.
    ''' </summary>
    Property PrintTablID As String = "-1"
    ''' <summary>
    ''' Set in park mode before the table is marked busy, telling the caller whether the table was
    ''' free beforehand.
    ''' </summary>
    Property TableWasFree As Boolean = True
    Private Sub Frm_HoldInvoiceRestaurantsNew_Load(sender As Object, e As EventArgs) Handles Me.Load


        ' Storage and Designer must exist before ApplyTablesDesign and CreatDynamicHold run.
        Storage = TableLayoutStorage.ForHoldTables()
        Designer = New TableLayoutDesigner(Pnl_Hold)
        FillColor()

        ApplyTablesDesign()

        ' تُدقَّق البطاقات دفعة واحدة — كل إضافة دون ذلك تعيد التدقيق الكامل وتبطّئ
        ' فتح الشاشة كلما كثرت الطاولات.
        Pnl_Hold.SuspendLayout()
        ' Try/Finally makes sure panel layout resumes even if building the cards throws.
        Try
            CreatDynamicHold()
        Finally
            Pnl_Hold.ResumeLayout(True)
        End Try
        ' Permissions are read after the grid is built, and ClickCore reads them in park mode.
        ScreenPermissions()

        'إذا كان الجلوس بالباربر 
        If Isbarber Then
            ' Barber seating hides split and merge. The point's HoldID is then opened straight
            ' away, as if its card had been clicked.
            CB_Concat.Visible = False
            CB_Split.Visible = False
            Dim _BRPoints As New BR_Points
            Dim _DAPoints As New DA_POS.DA_Points

            _BRPoints.ID = Frm_Login.PointNumber
            Dim Dt As DataTable = _DAPoints.SelectByID(_BRPoints)

            If Dt.Rows.Count > 0 Then
                UserHoldID = Dt.Rows(0).Item("HoldID")
                Pnl_Hold_Click(sender, e)

            End If
        End If

    End Sub

    ''' <summary>
    ''' Loads the current user's permission row into DtPermissions. A failure is only logged.
    ''' </summary>
    Public Sub ScreenPermissions()
        Try
            Dim _BRUsers As New SELNOLOR.BR_Users
            Dim _DAUsers As New DA_POS.DA_Users
            _BRUsers.ID = Frm_Login.SavedUserId
            DtPermissions = _DAUsers.GetUserbyUserPermitionandGroub(_BRUsers)
        Catch ex As Exception
            PublicFunctions.Log_Error("Frm_HoldInvoiceRestaurantsNew", "ScreenPermissions", ex)
        End Try
    End Sub



    ''' <summary>
    ''' Wraps the core so any exception from a grid click, a search selection or the barber path
    ''' shows an error instead of escaping the event handler.
    ''' </summary>
    Private Sub Pnl_Hold_Click(sender As Object, e As EventArgs)
        Try
            Pnl_Hold_ClickCore(sender, e)
        Catch ex As Exception
            PublicFunctions.ShowError(Me.Name, "Pnl_Hold_Click", ex, "")
        End Try
    End Sub
    Private Sub Pnl_Hold_ClickCore(sender As Object, e As EventArgs)
        ' في وضع التصميم الفأرة تسحب الطاولات ولا يجوز لضغطة أن تفتح فاتورة بالخطأ
        If IsDesignMode Then Exit Sub

        Dim _DaHoldInvoiceDetails As New DA_POS.DA_DetailsHold
        Dim BrHoldInvoiceDetails As New SELNOLOR.BR_DetailsHold

        Dim BrHoldInvoice As New SELNOLOR.BR_HoldInvoice
        Dim DaHoldInvoice As New DA_POS.DA_HoldInvoice

        Dim BtnSender As New Button
        If UserHoldID <> "" Then
            BtnSender.Name = UserHoldID
            BtnSender.Text = UserHoldID
        Else
            BtnSender = DirectCast(sender, Button)
        End If


        If BtnSender.Name <> "" Then
            ' Split or merge opens Frm_SplitTables with the table's held lines. A table with no
            ' lines exits without opening the dialog or closing this form.
            If IsSplit = True Then


                Dim Split As New Frm_SplitTables

                BrHoldInvoiceDetails.SInvoiceID = BtnSender.Text
                DtHold = _DaHoldInvoiceDetails._GetDetails(BrHoldInvoiceDetails)
                If DtHold.Rows.Count = 0 Then
                    Exit Sub
                End If
                ' The split form receives the details table through its HoldID member.
                Split.HoldID = DtHold

                ' The merge toggle is passed on, so the same dialog handles merging.
                If CB_Concat.Checked = True Then Split.CB_Concat.Checked = True

                Split.lbl_TableName.Text = BtnSender.Text
                BrHoldInvoice.ID = BtnSender.Text
                Dim DTB As DataTable = DaHoldInvoice.SelectByID(BrHoldInvoice)
                If DTB.Rows.Count > 0 Then
                    Split.Total = DTB.Rows(0).Item("Total")
                    Split.StoreID = DTB.Rows(0).Item("StoreID")
                    Split.CustomerID = DTB.Rows(0).Item("CustomerID")
                End If
                ' After the dialog both toggles are reset and the grid is rebuilt, so moved lines
                ' and status changes show. This form stays open.
                Split.ShowDialog()
                IsSplit = False
                CB_Split.Checked = False
                CB_Concat.Checked = False
                CreatDynamicHold()
                Exit Sub
            End If


            ' Park mode: check the password if required, add the new lines to the table's hold
            ' details, then mark the table occupied with the sale's total, store and customer.
            If IsUsed = False Then

                ' When AllowHold is set, the number typed on the keypad must equal the user's Hold
                ' value. Otherwise nothing is saved and the form stays open.
                If DtPermissions.Rows(0).Item("AllowHold") = True Then
                    Dim KeyPad As New Frm_KeyPad
                    KeyPad.IsPass = True
                    KeyPad.ShowDialog()
                    If DtPermissions.Rows(0).Item("Hold") <> KeyPad.ReturnVlue Then
                        Exit Sub
                    End If
                End If

                Try

                    ' Determine whether the selected table is currently free, before we mark
                    ' it occupied. This lets the main screen know whether to print the dine-in
                    ' order as food work (occupying a table) or just queue it.
                    TableWasFree = Not DA_POS.DA_HoldTables.IsBusy(BtnSender.Text)
                Catch ex As Exception
                    ' If the busy check fails, the table is treated as free.
                    TableWasFree = True
                End Try

                For i As Integer = 0 To DtDetailsInvoice.Rows.Count - 1
                    BrHoldInvoiceDetails.SInvoiceID = BtnSender.Text
                    BrHoldInvoiceDetails.SPrintNo = 0
                    BrHoldInvoiceDetails.SBranchID = Frm_Login.BranchNumber
                    BrHoldInvoiceDetails.ProductBarcode = DtDetailsInvoice.Rows(i).Item("ProductBarcode")
                    BrHoldInvoiceDetails.Price = DtDetailsInvoice.Rows(i).Item("Price")
                    BrHoldInvoiceDetails.Qty = DtDetailsInvoice.Rows(i).Item("Qty")
                    BrHoldInvoiceDetails.ProductCost = 0
                    BrHoldInvoiceDetails.DiscountPer = DtDetailsInvoice.Rows(i).Item("DiscountPer")
                    BrHoldInvoiceDetails.DisVal = DtDetailsInvoice.Rows(i).Item("DisVal")
                    BrHoldInvoiceDetails.TaxPer = DtDetailsInvoice.Rows(i).Item("TaxPer")
                    BrHoldInvoiceDetails.TaxValue = DtDetailsInvoice.Rows(i).Item("TaxValue")
                    BrHoldInvoiceDetails.serial = DtDetailsInvoice.Rows(i).Item("serial")
                    BrHoldInvoiceDetails.PtoductsDesc = DtDetailsInvoice.Rows(i).Item("PtoductsDesc")
                    BrHoldInvoiceDetails.ServicePer = 0
                    BrHoldInvoiceDetails.GroupID = DtDetailsInvoice.Rows(i).Item("GroupID")
                    BrHoldInvoiceDetails.SellPrice = DtDetailsInvoice.Rows(i).Item("SellPrice")
                    BrHoldInvoiceDetails.Cost = DtDetailsInvoice.Rows(i).Item("Cost")
                    BrHoldInvoiceDetails.IndexRow = DtDetailsInvoice.Rows(i).Item("IndexRow")
                    BrHoldInvoiceDetails.OfferQty = 0
                    BrHoldInvoiceDetails.OfferPrice = 0
                    BrHoldInvoiceDetails.Total = DtDetailsInvoice.Rows(i).Item("Total")
                    BrHoldInvoiceDetails.ReurnQty = 0

                    ' Lines whose SInvoiceID is not -1 are skipped, so only lines not yet held are
                    ' inserted. Lines already parked on a table are never inserted twice.
                    If DtDetailsInvoice.Rows(i).Item("SInvoiceID") <> -1 Then
                        Continue For
                    End If
                    Dim Id As Integer = _DaHoldInvoiceDetails.Insert(BrHoldInvoiceDetails)
                Next
                ' Update First HoldInvoice
                BrHoldInvoice.ID = BtnSender.Text
                ' The header update marks the table occupied and replaces its total, store and
                ' customer with the current sale's values.
                BrHoldInvoice.HoldStatus = True
                BrHoldInvoice.Total = Total
                BrHoldInvoice.StoreID = StoreID
                BrHoldInvoice.CustomerID = CustomerID
                DaHoldInvoice.Update(BrHoldInvoice)
                ' Keep the table selection so the main screen can print the dine-in order
                ' right away. The form closes either way below.
                PrintTablID = BtnSender.Text
                ' Barbers also record the user and start time, then pick services in
                ' Frm_StandardOperations.
                If Frm_Login.UserType = PublicVariables.UserType.barber Then
                    BrHoldInvoice.UserID = Frm_Login.ID
                    BrHoldInvoice.StartDate = Now
                    DaHoldInvoice.UpdateStandardOperation(BrHoldInvoice)

                    Dim frmStandard As New Frm_StandardOperations
                    ' The line IDs are joined with commas, for example "4,9,12", and the first
                    ' line starts the string without a leading comma.
                    For i As Integer = 0 To DtDetailsInvoice.Rows.Count - 1
                        If i = 0 Then
                            frmStandard.StrProducts = DtDetailsInvoice.Rows(i).Item("ID")
                        Else
                            frmStandard.StrProducts &= "," & DtDetailsInvoice.Rows(i).Item("ID")
                        End If
                    Next
                    frmStandard.TableID = BrHoldInvoice.ID
                    frmStandard.ShowDialog()
                End If


            Else
                ' Retrieve mode: HoldID is set only when the table has detail lines. The form
                ' still closes with OK, so the caller must check HoldID against "-1".
                BrHoldInvoiceDetails.SInvoiceID = BtnSender.Text
                DtHold = _DaHoldInvoiceDetails._GetDetails(BrHoldInvoiceDetails)

                'When Click on Button check (Items Founded Or not)

                If DtHold.Rows.Count > 0 Then
                    HoldID = BtnSender.Text
                End If

            End If

            ' Park and retrieve both end here. DialogResult OK tells the caller to read
            ' PrintTablID, TableWasFree or HoldID.
            DialogResult = DialogResult.OK
            Close()

        End If

    End Sub

    ''' <summary>
    ''' Checking split unchecks merge first, which runs the merge handler and clears IsSplit.
    ''' IsSplit is then set True here, so the order of these two lines decides the final value.
    ''' </summary>
    Private Sub CB_Split_CheckedChanged(sender As Object, e As EventArgs) Handles CB_Split.CheckedChanged
        If CB_Split.Checked = True Then
            CB_Concat.Checked = False
            IsSplit = True
        Else
            IsSplit = False
        End If

    End Sub
    Private Sub CB_Concat_CheckedChanged(sender As Object, e As EventArgs) Handles CB_Concat.CheckedChanged
        If CB_Concat.Checked = True Then
            CB_Split.Checked = False
            ' Merge uses the same IsSplit flag as split, since both go through the split dialog.
            ' Split is unchecked before the flag is set so its handler cannot clear it afterwards.
            IsSplit = True
        Else
            IsSplit = False
        End If

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub btn_Upgrade_Click(sender As Object, e As EventArgs) Handles btn_Upgrade.Click

        ' Each press flips design mode. Turning it on enables dragging. Turning it off saves the
        ' positions and reports whether the save worked.
        IsDesignMode = Not IsDesignMode
        If IsDesignMode Then
            Designer.EnableDesignMode(True)
            Dim msg = New Frm_Message(UiText.T("التصميم الان مفتوح تستطيع تحريك العناصر"), UiText.T("التصميم"), False, "", False)
            msg.ShowDialog()

            btn_Upgrade.Text = UiText.T("اغلاق التصميم")
        Else
            Designer.EnableDesignMode(False)
            ' The save reads card positions from the panel, so it must run before CreatDynamicHold
            ' replaces the cards.
            Dim Saved = Storage.SaveLayout(Pnl_Hold)
            ' The rebuild puts cards back at their saved positions and reapplies the enabled state
            ' for the current mode.
            CreatDynamicHold()
            Pnl_Hold.Invalidate()
            Dim msg2 = New Frm_Message(
                If(Saved, UiText.T(" التصميم الان مغلق"),
                   UiText.T("تعذّر حفظ التصميم على هذا الجهاز — راجع صلاحيات مجلّد ProgramData\ZenviVo")),
                UiText.T("التصميم"), False, "", False)
            msg2.ShowDialog()
            btn_Upgrade.Text = UiText.T("افتح التصميم")
        End If


    End Sub
    Private Sub EnableDesignMode(state As Boolean)

        For Each c As Control In Pnl_Hold.Controls
            If TypeOf c Is Button Then
                Dim b As Button = DirectCast(c, Button)
                If state Then
                    b.Cursor = Cursors.SizeAll
                    b.Enabled = True
                Else
                    b.Cursor = Cursors.Hand
                End If
            End If
        Next
    End Sub

End Class
