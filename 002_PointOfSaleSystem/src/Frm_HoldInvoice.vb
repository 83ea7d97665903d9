Imports System.Runtime.InteropServices

''' <summary>
''' Form with two roles: it can save the caller's cart as a held bill without ever being seen, or it
''' can act as a console that lists the waiting bills, previews one, and hands the chosen bill's
''' lines back through DtHold and HoldID with DialogResult.OK.
''' </summary>
Public Class Frm_HoldInvoice
    Inherits PointOfSale_System.Frm_Design
    ''' <summary>
    ''' Read only by the Load handler. When True, the list console is built even if cart rows were
    ''' passed in, so the silent hold path never runs.
    ''' </summary>
    Public Property IsUsed As Boolean = False
    ''' <summary>
    ''' Cart rows that SaveLines copies into the held bill. Each row must carry every column
    ''' SaveLines reads, or the hold fails and its header is discarded.
    ''' </summary>
    Public Property DtDetailsInvoice As New DataTable
    ''' <summary>
    ''' Passed to CreateHold as the header total. It is not recomputed from the cart rows, so the
    ''' caller must set it to match them.
    ''' </summary>
    Public Property Total As Double = 0 'used when hold invoice only
    Public Property StoreID As Integer = 0 'used when hold invoice only
    Public Property CustomerID As Integer = 0

    ''' <summary>
    ''' Filled by RecallSelected with the detail lines of the recalled bill, for the caller to read
    ''' after the form closes with OK.
    ''' </summary>
    Public Property DtHold As New DataTable
    ''' <summary>
    ''' Set to the recalled bill's id only when that bill returned at least one line. Otherwise it
    ''' keeps its value, "-1" by default.
    ''' </summary>
    Public Property HoldID As String = "-1"
    Public Property AutoHold As Boolean = False
    ''' <summary>
    ''' Receives the id of the header that HoldNow creates. It stays "-1" when the hold is refused
    ''' or fails, so callers can tell no bill was stored.
    ''' </summary>
    Public Property PrintTablID As String = "-1"

    ''' <summary>
    ''' Filled by ScreenPermissions and read only by PasswordAccepted. It stays Nothing if loading
    ''' fails, and then the hold goes ahead without a password.
    ''' </summary>
    Private DtPermissions As DataTable

    ''' <summary>
    ''' Binds SendMessageW with a string lParam. This lets BuildSearch send the cue-banner message
    ''' with the placeholder text passed directly.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="SendMessageW", CharSet:=CharSet.Unicode)>
    Private Shared Function SetCueBanner(ByVal hWnd As IntPtr, ByVal msg As Integer,
                                         ByVal wParam As IntPtr, ByVal lParam As String) As IntPtr
    End Function

    Public Sub New()
        ' A stored value of 1 selects Arabic and any other value selects English. This runs before
        ' InitializeComponent, so ChangeLayoutForm sees the chosen language before any designer
        ' control is created.
        Dim savedLanguage As Double = My.Settings.LanguagID

        If savedLanguage = 1 Then
            PublicVariables.LanguageID = Languages.Arabic
        Else
            PublicVariables.LanguageID = Languages.English
        End If

        PublicFunctions.ChangeLayoutForm()

        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Entry point for holding the cart with no visible window. It loads permissions first because
    ''' the Load handler, which normally does this, does not run when the form is never shown.
    ''' HoldNow sets DialogResult and closes the form, and that result is returned to the caller.
    ''' </summary>
    Public Function HoldWithoutWindow(owner As Form) As DialogResult
        Me.Owner = owner
        ScreenPermissions()
        Me.HoldNow()
        Return Me.DialogResult
    End Function

    ''' <summary>
    ''' Permissions are loaded before either branch runs. The silent hold needs them for the
    ''' password check, and the console loads them so both paths behave the same.
    ''' </summary>
    Private Sub Frm_HoldInvoice_Load(sender As Object, e As EventArgs) Handles Me.Load
        ScreenPermissions()

        ' A cart was passed in: hold it without showing the form.
        If Not Me.IsUsed AndAlso Me.DtDetailsInvoice.Rows.Count > 0 Then
            ' Opacity 0 and no taskbar entry keep the shown form invisible while HoldNow saves and
            ' then closes it.
            Me.Opacity = 0
            Me.ShowInTaskbar = False
            Me.HoldNow()
        Else
            BuildList()
        End If
    End Sub


    ''' <summary>
    ''' Stores the cart as one held bill in a fixed order. It checks the password, sweeps released
    ''' bills, creates the header to get an id, then writes the lines under that id. It ends with OK
    ''' and the id in PrintTablID, or with Cancel, and it closes the form in every case.
    ''' </summary>
    Private Sub HoldNow()

        ' Stays Nothing until CreateHold returns. The catch block uses this to discard a header
        ' only when one was actually created.
        Dim HID As String = Nothing

        Try
            ' A rejected password closes the form before anything touches the database.
            ' DialogResult is left unset in this case.
            If Not PasswordAccepted() Then
                Me.Close()
                Return
            End If

            ' Released bills are cleared before the new header is created. LoadHeld does the same
            ' sweep before listing.
            DA_POS.DA_HoldTables.SweepReleased()

            HID = DA_POS.DA_HoldTables.CreateHold(
                Frm_Login.SavedUserId, Me.StoreID, Me.CustomerID, Me.Total)

            ' Lines are written only after the header exists, because every line carries the
            ' header id as its SInvoiceID.
            SaveLines(HID)

            Me.PrintTablID = HID

            Me.DialogResult = System.Windows.Forms.DialogResult.OK

        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "HoldNow", ex)

            ' Best-effort cleanup: a header with no lines must not linger.
            If HID IsNot Nothing Then
                Try
                    DA_POS.DA_HoldTables.Discard(HID)
                Catch cleanEx As Exception
                    PublicFunctions.Log_Error(Me.Text, "HoldNow.Discard", cleanEx)
                End Try
            End If

            Toast.Error(Me.Owner, UiText.T("تعذّر تعليق الفاتورة. لم يُحفظ شيء."))

            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        End Try

        ' Reached after both the success and the failure branch. The caller therefore always gets
        ' the form closed, with OK or Cancel already set.
        Me.Close()
    End Sub

    ''' <summary>Writes the cart lines of a held bill.</summary>
    Private Sub SaveLines(ByVal id As String)
        Dim daDetail As New DA_POS.DA_DetailsHold

        For Each dRow As DataRow In Me.DtDetailsInvoice.Rows
            If dRow.RowState = DataRowState.Deleted Then Continue For

            Dim objBRDetailsHold As New SELNOLOR.BR_DetailsHold

            objBRDetailsHold.SInvoiceID = id
            objBRDetailsHold.SPrintNo = 0 'not printed yet
            objBRDetailsHold.SBranchID = Frm_Login.BranchNumber

            objBRDetailsHold.ProductBarcode = dRow("ProductBarcode")
            objBRDetailsHold.Price = dRow("Price")
            objBRDetailsHold.Qty = dRow("Qty")
            objBRDetailsHold.ProductCost = 0
            objBRDetailsHold.DiscountPer = dRow("DiscountPer")
            objBRDetailsHold.DisVal = dRow("DisVal")
            objBRDetailsHold.TaxPer = dRow("TaxPer")
            objBRDetailsHold.TaxValue = dRow("TaxValue")
            objBRDetailsHold.serial = dRow("serial")
            objBRDetailsHold.PtoductsDesc = dRow("PtoductsDesc")
            objBRDetailsHold.ServicePer = 0
            objBRDetailsHold.GroupID = dRow("GroupID")
            objBRDetailsHold.SellPrice = dRow("SellPrice")
            objBRDetailsHold.Cost = dRow("Cost")
            objBRDetailsHold.IndexRow = dRow("IndexRow")
            objBRDetailsHold.OfferQty = 0
            objBRDetailsHold.OfferPrice = 0
            objBRDetailsHold.Total = dRow("Total")
            objBRDetailsHold.ReurnQty = 0

            daDetail.Insert(objBRDetailsHold)
        Next
    End Sub

    ''' <summary>
    ''' Returns True when the hold may proceed. When the permission row's AllowHold flag is set, the
    ''' cashier must type into the keypad a value equal to the stored Hold field.
    ''' </summary>
    Private Function PasswordAccepted() As Boolean
        ' No row (or an uncovered right), or the check switched off: go ahead.
        If Me.DtPermissions Is Nothing OrElse Me.DtPermissions.Rows.Count = 0 Then Return True
        If Not CBool(Me.DtPermissions.Rows(0)("AllowHold")) Then Return True

        Using dig As New Frm_KeyPad
            dig.IsPass = True
            dig.ShowDialog()

            ' The two values are compared as exact text. Any entry that differs from the stored
            ' Hold value returns False, and HoldNow then closes without saving.
            Return Convert.ToString(Me.DtPermissions.Rows(0)("Hold")) = dig.ReturnVlue
        End Using
    End Function

    ''' <summary>
    ''' Loads the current user's permission row into DtPermissions. Errors are logged and swallowed,
    ''' which leaves the field as it was, Nothing on first use.
    ''' </summary>
    Public Sub ScreenPermissions()
        Try

            Dim objBrUser As New SELNOLOR.BR_Users
            Dim objBrDaUser As New DA_POS.DA_Users
            objBrUser.ID = Frm_Login.SavedUserId

            DtPermissions = objBrDaUser.GetUserbyUserPermitionandGroub(objBrUser)
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "ScreenPermissions", ex)
        End Try
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

#Region "Held invoice console (revised 2026-05-14)"
    '
    ' Held bills are header + lines records handled through DA_HoldTables.
    ' The list of waiting bills sits on one side with a search box; the
    ' other side shows the customer, totals and line preview of the
    ' highlighted bill. ENTER or a double-click recalls it into the cart.

    Private Const ListWidth As Integer = 400
    ''' <summary>
    ''' Height of one list entry, including the 8-pixel bottom padding that MakeRow uses as the gap.
    ''' The visible card is 78 pixels tall.
    ''' </summary>
    Private Const RowHeight As Integer = 86

    ''' <summary>
    ''' Filter box. Each text change calls ShowRows, which rebuilds the list from _held.
    ''' </summary>
    Private ReadOnly _search As New TextBox()
    Private ReadOnly _summary As New Label()
    ''' <summary>
    ''' Scrolling container of row holders. Each holder's Tag is the bill id, and SelectHold and
    ''' List_KeyDown find entries by that Tag.
    ''' </summary>
    Private ReadOnly _list As New Panel() With {
        .Dock = DockStyle.Fill, .AutoScroll = True,
        .BackColor = ModernTheme.Canvas, .Padding = New Padding(10, 10, 10, 4)}

    ''' <summary>
    ''' Preview pane and the empty-state label fill the same area. SelectHold shows exactly one of
    ''' them at a time.
    ''' </summary>
    Private ReadOnly _preview As New Panel() With {
        .Dock = DockStyle.Fill, .BackColor = ModernTheme.Surface,
        .Padding = New Padding(18, 14, 18, 14)}
    Private ReadOnly _empty As New Label() With {
        .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter,
        .BackColor = ModernTheme.Surface, .ForeColor = ModernTheme.TextSecondary,
        .Font = ModernTheme.GetFont(12, FontStyle.Regular)}
    Private ReadOnly _title As New Label() With {
        .Dock = DockStyle.Top, .Height = 34, .AutoEllipsis = True,
        .TextAlign = ContentAlignment.MiddleLeft, .Font = ModernTheme.GetFont(15, FontStyle.Bold),
        .ForeColor = ModernTheme.TextPrimary}
    Private ReadOnly _facts As New Label() With {
        .Dock = DockStyle.Top, .Height = 46, .AutoEllipsis = True,
        .TextAlign = ContentAlignment.TopLeft, .Font = ModernTheme.GetFont(10, FontStyle.Regular),
        .ForeColor = ModernTheme.TextSecondary}
    Private ReadOnly _lines As New DataGridView() With {
        .Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False,
        .AllowUserToDeleteRows = False, .RowHeadersVisible = False,
        .SelectionMode = DataGridViewSelectionMode.FullRowSelect,
        .MultiSelect = False, .AutoGenerateColumns = False, .TabStop = False}
    Private ReadOnly _totalValue As New Label() With {
        .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleLeft,
        .Font = ModernTheme.GetFont(18, FontStyle.Bold), .ForeColor = ModernTheme.Accent}
    Private ReadOnly _recall As New Button()

    ''' <summary>
    ''' Every waiting bill as returned by Held(). Unlike _shown, it is never filtered.
    ''' </summary>
    Private _held As DataTable
    ''' <summary>
    ''' The rows that pass the current search, in display order. Selection, arrow-key movement and
    ''' SelectedRow all work within this list.
    ''' </summary>
    Private _shown As New List(Of DataRow)
    ''' <summary>
    ''' Id of the highlighted bill, or Nothing. Recall, rename and delete all act on this id.
    ''' </summary>
    Private _selectedId As String
    ''' <summary>
    ''' Detail lines currently bound to the preview grid. SelectHold checks it to avoid reloading
    ''' lines for the same bill.
    ''' </summary>
    Private _loadedLines As DataTable

    ''' <summary>
    ''' Turns the form into the list console. It sizes and styles the window, hides the older
    ''' designer widgets, and assembles the header, list pane, divider and preview. Only after that
    ''' does it wire the handlers and load the held bills, so ShowRows always finds its controls
    ''' built.
    ''' </summary>
    Private Sub BuildList()
        ScreenStyle.MarkEmbedded(Me)
        Me.SuspendLayout()

        Me.Text = String.Empty
        ' The hold console keeps its own border but carries no system menu.
        Me.FormBorderStyle = FormBorderStyle.FixedSingle
        Me.ControlBox = False
        Me.StartPosition = FormStartPosition.CenterScreen

        ' Size to the working area of the screen under the cursor.
        Dim work As Rectangle =
            Screen.FromPoint(Cursor.Position).WorkingArea
        ' Caps the window at 1120 by 720 but keeps 12 pixels of margin on small screens. For
        ' example, a 1366 by 728 working area gives 1120 by 716.
        Me.ClientSize = New Size(
            Math.Min(1120, work.Width - 12), Math.Min(720, work.Height - 12))
        Me.BackColor = ModernTheme.Canvas
        ModernTheme.EnableDoubleBuffer(Me)
        ' With KeyPreview on, the form sees arrow keys, Enter, F2 and Escape even while the search
        ' box has focus.
        Me.KeyPreview = True

        ' The legacy viewer widgets (customer combo, "hold this" panel) have
        ' no part in the list console.
        GroupBox1.Visible = False
        Pnl_Hold.Visible = False
        lbl_Error.Visible = False

        Dim leftPane As New Panel() With {
            .Dock = DockStyle.Right, .Width = ListWidth,
            .BackColor = ModernTheme.Canvas}
        ModernTheme.EnableDoubleBuffer(_list)
        leftPane.Controls.Add(_list)
        leftPane.Controls.Add(BuildSearch())

        BuildPreview()

        Dim bar As New Panel() With {
            .Dock = DockStyle.Right, .Width = 1, .BackColor = ModernTheme.Border}
        ' WinForms docks controls from the last one added backwards. The header therefore takes
        ' the full top width, the list pane and divider take the right edge below it, and the
        ' preview and empty label fill what is left.
        Me.Controls.Add(_preview)
        Me.Controls.Add(_empty)
        Me.Controls.Add(bar)
        Me.Controls.Add(leftPane)
        Me.Controls.Add(BuildHeader())

        ' Bringing both Fill controls to the front makes them dock last, so they get only the
        ' leftover area. _empty sits above _preview, but they are never visible together.
        _preview.BringToFront()
        _empty.BringToFront()

        Me.ResumeLayout(True)

        ' These handlers are attached only after layout has resumed, so none of them can fire
        ' against a half-built console.
        AddHandler _search.TextChanged, Sub() ShowRows()
        AddHandler Me.KeyDown, AddressOf List_KeyDown
        AddHandler Me.Shown, Sub() _search.Focus()

        UiFx.SmoothOpen(Me)

        ' Runs last, because ShowRows and SelectHold use the list, preview and summary controls
        ' created above.
        LoadHeld()
    End Sub

    ''' <summary>
    ''' Top bar holding the close button, the title and the _summary label. _summary is added first
    ''' so it fills whatever the two side-docked controls leave.
    ''' </summary>
    Private Function BuildHeader() As Control
        Dim header As New Panel() With {
            .Dock = DockStyle.Top, .Height = 58, .BackColor = ModernTheme.Surface}

        Dim closeButton As New Button() With {
            .Text = "✕", .Width = 58, .Dock = DockStyle.Left,
            .FlatStyle = FlatStyle.Flat, .BackColor = ModernTheme.Surface,
            .ForeColor = ModernTheme.TextSecondary,
            .Font = ModernTheme.GetFont(13, FontStyle.Bold),
            .Cursor = Cursors.Hand, .TabStop = False}
        closeButton.FlatAppearance.BorderSize = 0
        closeButton.FlatAppearance.MouseOverBackColor =
            ModernTheme.Mix(ModernTheme.Surface, ModernTheme.Danger, 0.14F)
        AddHandler closeButton.Click, Sub() Me.Close()

        Dim head As New Label() With {
            .Text = UiText.T("الفواتير المنتظرة"), .Dock = DockStyle.Right,
            .Width = 240, .TextAlign = ContentAlignment.MiddleLeft,
            .Font = ModernTheme.GetFont(15, FontStyle.Bold),
            .ForeColor = ModernTheme.TextPrimary, .Padding = New Padding(14, 0, 14, 0)}

        _summary.Dock = DockStyle.Fill
        _summary.TextAlign = ContentAlignment.MiddleLeft
        _summary.Font = ModernTheme.GetFont(10, FontStyle.Bold)
        _summary.ForeColor = ModernTheme.TextSecondary

        header.Controls.Add(_summary)
        header.Controls.Add(closeButton)
        header.Controls.Add(head)
        Return header
    End Function

    ''' <summary>
    ''' Wraps the search box in a padded strip docked at the top of the list pane.
    ''' </summary>
    Private Function BuildSearch() As Control
        Dim holder As New Panel() With {
            .Dock = DockStyle.Top, .Height = 56, .BackColor = ModernTheme.Canvas,
            .Padding = New Padding(14, 12, 14, 4)}

        _search.Dock = DockStyle.Fill
        _search.Font = ModernTheme.GetFont(11.5F, FontStyle.Regular)
        _search.BorderStyle = BorderStyle.FixedSingle
        holder.Controls.Add(_search)

        ' EM_SETCUEBANNER, shown even while the box has focus.
        AddHandler _search.HandleCreated,
            Sub() SetCueBanner(_search.Handle, &H1501, New IntPtr(1), UiText.T("ابحث بالاسم أو العميل أو الملاحظة"))

        Return holder
    End Function

    ''' <summary>
    ''' Configures the read-only line grid and the action bar under it. Double-clicking the grid
    ''' recalls the bill, just like the recall button.
    ''' </summary>
    Private Sub BuildPreview()
        ModernSkin.SkinGrid(_lines)
        _lines.ColumnHeadersHeight = 34
        _lines.ColumnHeadersDefaultCellStyle.BackColor = ModernTheme.SurfaceAlt
        _lines.ColumnHeadersDefaultCellStyle.SelectionBackColor = ModernTheme.SurfaceAlt
        _lines.ColumnHeadersDefaultCellStyle.ForeColor = ModernTheme.TextSecondary
        _lines.ColumnHeadersDefaultCellStyle.SelectionForeColor = ModernTheme.TextSecondary
        _lines.AlternatingRowsDefaultCellStyle.BackColor = ModernTheme.Surface
        _lines.RowTemplate.Height = 36
        ' Fill mode shares the width by the column weights 50, 15, 17 and 18, which add up to 100.
        ' The item name gets half of the grid.
        _lines.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill

        _lines.Columns.Add(LineColumn("ItemName", UiText.T("الصنف"), 50, Nothing))
        _lines.Columns.Add(LineColumn("Qty", UiText.T("الكمية"), 15, "0.###"))
        _lines.Columns.Add(LineColumn("SellPrice", UiText.T("السعر"), 17, "N3"))
        _lines.Columns.Add(LineColumn("Total", UiText.T("الإجمالي"), 18, "N3"))

        ' Setting ThrowException to False stops the grid from raising its default error dialog
        ' when a bound value does not fit a column.
        AddHandler _lines.DataError, Sub(s, e) e.ThrowException = False
        AddHandler _lines.DoubleClick, Sub() RecallSelected()

        Dim actions As New Panel() With {
            .Dock = DockStyle.Bottom, .Height = 58, .BackColor = ModernTheme.Surface,
            .Padding = New Padding(0, 12, 0, 0)}

        _recall.Text = UiText.T("استرجاع الفاتورة")
        _recall.Dock = DockStyle.Left
        _recall.Width = 190
        _recall.FlatStyle = FlatStyle.Flat
        _recall.FlatAppearance.BorderSize = 0
        _recall.FlatAppearance.MouseOverBackColor =
            ModernTheme.Shade(ModernTheme.Success, 0.1F)
        _recall.BackColor = ModernTheme.Success
        _recall.ForeColor = Color.White
        _recall.Font = ModernTheme.GetFont(11, FontStyle.Bold)
        _recall.Cursor = Cursors.Hand
        AddHandler _recall.Click, Sub() RecallSelected()

        ' Side-docked controls take space in reverse order of adding. _recall, added last, gets
        ' the outer edge, then rename and delete follow, and _totalValue fills the rest.
        actions.Controls.Add(_totalValue)
        actions.Controls.Add(SecondaryButton(UiText.T("حذف"), ModernTheme.Danger,
            AddressOf DeleteSelected))
        actions.Controls.Add(SecondaryButton(UiText.T("تسمية"), ModernTheme.TextPrimary,
            AddressOf EditSelected))
        actions.Controls.Add(_recall)

        ' Spacer between the bill facts and the line grid.
        Dim accentLine As New Panel() With {
            .Dock = DockStyle.Top, .Height = 6, .BackColor = ModernTheme.Surface}

        _preview.Controls.Add(_lines)      ' Fill
        _preview.Controls.Add(actions)     ' Bottom
        _preview.Controls.Add(accentLine)  ' Top, just above the grid
        _preview.Controls.Add(_facts)
        _preview.Controls.Add(_title)      ' Top-most of all
    End Sub

    ''' <summary>
    ''' Builds a text column bound by name to a column of the loaded lines table. A non-null format
    ''' string also centres the cells. For example, "N3" shows 12.5 as 12.500.
    ''' </summary>
    Private Shared Function LineColumn(ByVal name As String, ByVal header As String,
                                       ByVal weight As Single,
                                       ByVal format As String) As DataGridViewColumn
        Dim col As New DataGridViewTextBoxColumn() With {
            .DataPropertyName = name, .Name = name,
            .HeaderText = header, .FillWeight = weight,
            .SortMode = DataGridViewColumnSortMode.NotSortable}
        If format IsNot Nothing Then
            col.DefaultCellStyle.Format = format
            col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        End If
        Return col
    End Function

    ''' <summary>
    ''' Builds a flat outlined button in the given text colour that runs the supplied action when
    ''' clicked.
    ''' </summary>
    Private Shared Function SecondaryButton(ByVal text As String,
                                       ByVal tone As Color,
                                       ByVal handler As Action) As Button
        Dim btn As New Button() With {
            .Text = text, .Dock = DockStyle.Left, .Width = 84,
            .FlatStyle = FlatStyle.Flat, .BackColor = ModernTheme.Surface,
            .ForeColor = tone, .Font = ModernTheme.GetFont(10, FontStyle.Bold),
            .Cursor = Cursors.Hand, .TabStop = False}
        btn.FlatAppearance.BorderColor = ModernTheme.Border
        btn.FlatAppearance.MouseOverBackColor = ModernTheme.AccentSoft
        AddHandler btn.Click, Sub() handler()
        Return btn
    End Function

    ''' <summary>
    ''' Refreshes _held from the database and redraws the list. A failure is logged and reported,
    ''' and the previous _held and list stay on screen.
    ''' </summary>
    Private Sub LoadHeld()
        Try
            ' Drop released bills before listing the waiting ones.
            DA_POS.DA_HoldTables.SweepReleased()
            _held = DA_POS.DA_HoldTables.Held()
            ShowRows()
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Name, "LoadHeld", ex)
            Toast.Error(Me, UiText.T("تعذّرت قراءة فواتير الانتظار."))
        End Try
    End Sub

    ''' <summary>True when every typed term appears in the searchable text of
    ''' a held row.</summary>
    Private Shared Function Matches(ByVal row As DataRow,
                                    ByVal terms As String()) As Boolean
        Dim text As String = SearchableCombo.NormalizeArabic(
            String.Join(" ",
                        Convert.ToString(row("Title")), Convert.ToString(row("Note")),
                        Convert.ToString(row("CustName")), Convert.ToString(row("ID"))))
        Return terms.All(Function(t) text.Contains(t))
    End Function

    ''' <summary>
    ''' Filters _held by the search terms into _shown, updates the summary, and rebuilds the row
    ''' controls. It then restores or picks a selection. It does nothing until LoadHeld has set
    ''' _held.
    ''' </summary>
    Private Sub ShowRows()
        If _held Is Nothing Then Return

        Dim terms As String() = SearchableCombo.NormalizeArabic(_search.Text).
            Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)

        _shown = _held.Rows.Cast(Of DataRow)().
            Where(Function(r) Matches(r, terms)).ToList()

        ' The count and grand total in the summary always cover every held bill, whatever the
        ' search hides. A null Total counts as 0.
        Dim grandTotal As Double =
            _held.Rows.Cast(Of DataRow)().
            Sum(Function(r) If(IsDBNull(r("Total")), 0, Convert.ToDouble(r("Total"))))
        _summary.Text = _held.Rows.Count.ToString() & UiText.T(" فاتورة   ·   المجموع ") &
            grandTotal.ToString("N3")

        _list.SuspendLayout()
        Try
            ' The controls are copied to a list first, because removing items from the collection
            ' being enumerated would break the loop. Each old row is disposed so that its handles
            ' are freed.
            For Each old As Control In _list.Controls.Cast(Of Control)().ToList()
                _list.Controls.Remove(old)
                old.Dispose()
            Next
            ' List is filled in reverse so row 1 ends up on TOP (Dock=Top stacks
            ' the last control added at the top of the panel).
            For i As Integer = _shown.Count - 1 To 0 Step -1
                _list.Controls.Add(MakeRow(_shown(i)))
            Next
        Finally
            _list.ResumeLayout(True)
        End Try

        ' Keep the highlight across searches when the bill is still shown.
        If _shown.Any(Function(r) Convert.ToString(r("ID")) = _selectedId) Then
            SelectHold(_selectedId)
        ElseIf _shown.Count > 0 Then
            SelectHold(Convert.ToString(_shown(0)("ID")))
        Else
            SelectHold(Nothing)
        End If
    End Sub

    ''' <summary>Relative time of a held bill (Arabic).</summary>
    Private Shared Function Ago(ByVal value As Object) As String
        If IsDBNull(value) Then Return String.Empty
        Dim minutes As Integer = CInt((Date.Now - Convert.ToDateTime(value)).TotalMinutes)
        If minutes < 1 Then Return UiText.T("الآن")
        If minutes < 60 Then Return UiText.T("منذ ") & CStr(minutes) & UiText.T(" د")
        If minutes < 1440 Then Return UiText.T("منذ ") & CStr(minutes \ 60) & UiText.T(" س")
        Return Convert.ToDateTime(value).ToString("yyyy/MM/dd")
    End Function

    ''' <summary>
    ''' Builds one list entry. A holder whose Tag is the bill id holds a single card, and the card
    ''' holds the text lines plus a right-edge stripe. SelectHold relies on the card being the
    ''' holder's first control and on the stripe being the card's only right-docked child.
    ''' </summary>
    Private Function MakeRow(ByVal row As DataRow) As Control
        Dim id As String = Convert.ToString(row("ID"))

        Dim holder As New Panel() With {
            .Dock = DockStyle.Top, .Height = RowHeight,
            .BackColor = Color.Transparent,
            .Padding = New Padding(0, 0, 0, 8), .Tag = id}

        Dim card As New Panel() With {
            .Dock = DockStyle.Fill, .BackColor = ModernTheme.Surface,
            .Padding = New Padding(12, 8, 12, 8), .Cursor = Cursors.Hand}

        ' Accent stripe on the RIGHT edge of the card, lit in the accent
        ' colour when the row is selected.
        Dim stripe As New Panel() With {
            .Dock = DockStyle.Right, .Width = 4, .BackColor = ModernTheme.Surface}

        Dim customer As String = Convert.ToString(row("CustName"))
        Dim note As String = Convert.ToString(row("Note"))
        ' The second line prefers the customer name, then the note, and falls back to the default
        ' walk-in text when both are empty.
        Dim who As String = If(customer.Length > 0, customer,
            If(note.Length > 0, note, UiText.T("زبون نقدي")))

        ' Dock=Top controls: the LAST one added claims the top slot, so the
        ' card's lines are added bottom-to-top.
        Dim headLine As New Panel() With {
            .Dock = DockStyle.Top, .Height = 26, .BackColor = Color.Transparent}

        Dim nameLabel As New Label() With {
            .Text = Convert.ToString(row("Title")), .Dock = DockStyle.Fill,
            .AutoEllipsis = True, .TextAlign = ContentAlignment.MiddleLeft,
            .Font = ModernTheme.GetFont(11, FontStyle.Bold),
            .ForeColor = ModernTheme.TextPrimary}

        Dim totalLabel As New Label() With {
            .Text = Convert.ToDouble(row("Total")).ToString("N3"),
            .Dock = DockStyle.Left, .Width = 108,
            .TextAlign = ContentAlignment.MiddleRight,
            .Font = ModernTheme.GetFont(12, FontStyle.Bold),
            .ForeColor = ModernTheme.Accent}

        headLine.Controls.Add(nameLabel)
        headLine.Controls.Add(totalLabel)

        Dim whoLabel As New Label() With {
            .Text = who, .Dock = DockStyle.Top, .Height = 20,
            .AutoEllipsis = True, .TextAlign = ContentAlignment.MiddleLeft,
            .Font = ModernTheme.GetFont(9.5F, FontStyle.Regular),
            .ForeColor = ModernTheme.TextSecondary}

        Dim metaLabel As New Label() With {
            .Text = Ago(row("HeldAt")) & "   ·   " & Convert.ToString(row("ItemsCount")) & UiText.T(" صنف"),
            .Dock = DockStyle.Top, .Height = 18,
            .TextAlign = ContentAlignment.MiddleLeft,
            .Font = ModernTheme.CaptionFont, .ForeColor = ModernTheme.TextSecondary}

        card.Controls.Add(metaLabel)   ' Bottom line
        card.Controls.Add(whoLabel)
        card.Controls.Add(headLine)    ' Top line

        holder.Controls.Add(card)
        card.Controls.Add(stripe)  ' Add Right last so it wins the column slot

        ' Click events do not bubble up to parent controls in WinForms. Each visible part of the
        ' card therefore gets its own select and recall handlers.
        For Each ctl As Control In {card, headLine, nameLabel, totalLabel,
                                     whoLabel, metaLabel}
            ctl.Cursor = Cursors.Hand
            AddHandler ctl.Click, Sub() SelectHold(id)
            AddHandler ctl.DoubleClick, Sub() RecallSelected()
        Next

        Return holder
    End Function

    ''' <summary>
    ''' Searches only the shown rows. A selected bill hidden by the current filter therefore yields
    ''' Nothing.
    ''' </summary>
    Private Function SelectedRow() As DataRow
        Return _shown.FirstOrDefault(Function(r) Convert.ToString(r("ID")) = _selectedId)
    End Function

    ''' <summary>
    ''' Makes the given id the selection, recolours every card and stripe, and fills the preview
    ''' from the matching shown row. Passing Nothing, or an id that is not shown, switches to the
    ''' empty label instead.
    ''' </summary>
    Private Sub SelectHold(ByVal id As String)
        Dim changed As Boolean = (id <> _selectedId)
        _selectedId = id

        For Each ctl As Control In _list.Controls
            Dim highlighted As Boolean =
                (id IsNot Nothing AndAlso Convert.ToString(ctl.Tag) = id)
            Dim card As Control = ctl.Controls(0)
            card.BackColor = If(highlighted, ModernTheme.AccentSoft, ModernTheme.Surface)
            For Each stripe As Control In card.Controls
                If stripe.Dock = DockStyle.Right Then
                    stripe.BackColor =
                        If(highlighted, ModernTheme.Accent, ModernTheme.Surface)
                End If
            Next
        Next

        Dim row As DataRow = SelectedRow()
        If row Is Nothing Then
            _preview.Visible = False
            _empty.Visible = True
            ' The empty text tells a list with no held bills apart from a search that matched
            ' nothing.
            _empty.Text = If(_held Is Nothing OrElse _held.Rows.Count <= 0,
                UiText.T("لا توجد فواتير في الانتظار"), UiText.T("لا نتائج لهذا البحث"))
            Return
        End If

        _empty.Visible = False
        _preview.Visible = True

        Dim customer As String = Convert.ToString(row("CustName"))
        Dim note As String = Convert.ToString(row("Note"))
        Dim heldAt As String = ""
        If Not IsDBNull(row("HeldAt")) Then
            heldAt = Convert.ToDateTime(row("HeldAt")).ToString("yyyy/MM/dd  HH:mm")
        End If

        _title.Text = Convert.ToString(row("Title"))
        _facts.Text = UiText.T("العميل: ") & If(customer.Length > 0, customer,
            UiText.T("زبون نقدي")) & "   ·   " & heldAt &
            If(note.Length > 0, Environment.NewLine & UiText.T("ملاحظة: ") & note, String.Empty)
        _totalValue.Text = Convert.ToDouble(row("Total")).ToString("N3")

        ' Lines are fetched only when the selection changed or none have been loaded yet.
        ' Re-filtering while the same bill stays selected therefore does not query the database
        ' again.
        If changed OrElse _loadedLines Is Nothing Then LoadLines(id)
    End Sub

    ''' <summary>
    ''' Loads the detail lines of the given bill into the preview grid. On failure the grid is
    ''' unbound and the error is only logged.
    ''' </summary>
    Private Sub LoadLines(ByVal id As String)
        Try
            Dim objBr As New SELNOLOR.BR_DetailsHold
            objBr.SInvoiceID = id
            _loadedLines = New DA_POS.DA_DetailsHold()._GetDetails(objBr)
            _lines.DataSource = _loadedLines
            _lines.ClearSelection()
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Name, "LoadLines", ex)
            _lines.DataSource = Nothing
        End Try
    End Sub

    Private Sub List_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        ' pos is -1 when nothing is selected. Down then moves to index 0, and Up gives -2, which
        ' the range check ignores.
        Dim pos As Integer =
            _shown.FindIndex(Function(r) Convert.ToString(r("ID")) = _selectedId)

        Select Case e.KeyCode
            Case Keys.Escape
                Me.Close()
            Case Keys.Enter
                RecallSelected()
            Case Keys.F2
                EditSelected()
            Case Keys.Up, Keys.Down
                Dim moveTo As Integer = pos + If(e.KeyCode = Keys.Down, 1, -1)
                If moveTo >= 0 AndAlso moveTo < _shown.Count Then
                    SelectHold(Convert.ToString(_shown(moveTo)("ID")))
                    For Each ctl As Control In _list.Controls
                        ' Scrolls the newly selected card into view so keyboard navigation never
                        ' leaves the highlight off screen.
                        If Convert.ToString(ctl.Tag) = _selectedId Then _list.ScrollControlIntoView(ctl)
                    Next
                End If
            Case Else
                ' Other keys are left unhandled, so typing still reaches the search box.
                Return
        End Select
        e.Handled = True
        e.SuppressKeyPress = True
    End Sub

    ''' <summary>
    ''' Reads the selected bill's lines into DtHold and closes with OK for the caller to load into
    ''' the cart. HoldID changes only when lines came back. On error the console stays open and
    ''' shows a toast.
    ''' </summary>
    Private Sub RecallSelected()
        If _selectedId Is Nothing Then Return

        Try
            Dim objBr As New SELNOLOR.BR_DetailsHold
            objBr.SInvoiceID = _selectedId
            Me.DtHold = New DA_POS.DA_DetailsHold()._GetDetails(objBr)

            If Me.DtHold.Rows.Count > 0 Then Me.HoldID = _selectedId

            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Name, "RecallSelected", ex)
            Toast.Error(Me, UiText.T("تعذّر استرجاع الفاتورة."))
        End Try
    End Sub

    '' F2 / rename: a tiny modal dialog for the friendly name + note.
    Private Sub EditSelected()
        Dim row As DataRow = SelectedRow()
        If row Is Nothing Then Return

        Using dlg As New HoldInfoDialog(Convert.ToString(row("Title")), Convert.ToString(row("Note")))
            If dlg.ShowDialog(Me) <> System.Windows.Forms.DialogResult.OK Then Return
            Try
                DA_POS.DA_HoldTables.SaveInfo(_selectedId, dlg.HoldTitle, dlg.HoldNote)
                LoadHeld()
            Catch ex As Exception
                PublicFunctions.Log_Error(Me.Name, "EditSelected", ex)
                Toast.Error(Me, UiText.T("تعذّر حفظ الاسم."))
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Deletion requires the delete right on this form and an explicit Yes. After the discard, the
    ''' selection is cleared so that ShowRows highlights the first remaining bill.
    ''' </summary>
    Private Sub DeleteSelected()
        If _selectedId Is Nothing Then Return
        If Not AppPermissions.CanDelete("Frm_HoldInvoice") Then
            Toast.Error(Me, UiText.T("لا تملك صلاحية حذف فاتورة منتظرة."))
            Return
        End If
        If MessageBox.Show(UiText.T("حذف هذه الفاتورة من الانتظار نهائياً؟"),
                UiText.T("الانتظار"), MessageBoxButtons.YesNo,
                MessageBoxIcon.Exclamation) <> System.Windows.Forms.DialogResult.Yes Then
            Return
        End If

        Try
            DA_POS.DA_HoldTables.Discard(_selectedId)
            _selectedId = Nothing
            LoadHeld()
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Name, "DeleteSelected", ex)
            Toast.Error(Me, UiText.T("تعذّر الحذف."))
        End Try
    End Sub

    ''' <summary>Tiny modal dialog asking for the friendly name + note.</summary>
    Private NotInheritable Class HoldInfoDialog
        Inherits Form

        Private ReadOnly _name As New TextBox() With {
            .Dock = DockStyle.Top, .Font = ModernTheme.GetFont(11, FontStyle.Regular)}
        Private ReadOnly _note As New TextBox() With {
            .Dock = DockStyle.Top, .Font = ModernTheme.GetFont(11, FontStyle.Regular)}

        ''' <summary>
        ''' Both values are trimmed, so a title made only of spaces counts as empty and the save
        ''' handler rejects it.
        ''' </summary>
        Public ReadOnly Property HoldTitle As String
            Get
                Return _name.Text.Trim()
            End Get
        End Property

        Public ReadOnly Property HoldNote As String
            Get
                Return _note.Text.Trim()
            End Get
        End Property

        Public Sub New(ByVal title As String, ByVal note As String)
            Me.Text = UiText.T("تسمية الفاتورة")
            Me.RightToLeft = RightToLeft.Yes
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.MinimizeBox = False
            Me.MaximizeBox = False
            Me.ShowInTaskbar = False
            Me.StartPosition = FormStartPosition.CenterParent
            Me.ClientSize = New Size(420, 214)
            Me.BackColor = ModernTheme.Surface
            Me.Padding = New Padding(16, 12, 16, 12)

            _name.Text = title
            _note.Text = note

            Dim bar As New Panel() With {.Dock = DockStyle.Bottom, .Height = 40}

            Dim save As New Button() With {
                .Text = UiText.T("حفظ"), .Dock = DockStyle.Left, .Width = 110,
                .FlatStyle = FlatStyle.Flat, .BackColor = ModernTheme.Accent,
                .ForeColor = Color.White,
                .Font = ModernTheme.GetFont(10.5F, FontStyle.Bold),
                .DialogResult = System.Windows.Forms.DialogResult.OK}
            save.FlatAppearance.BorderSize = 0

            Dim drop As New Button() With {
                .Text = UiText.T("إلغاء"), .Dock = DockStyle.Left, .Width = 90,
                .FlatStyle = FlatStyle.Flat, .BackColor = ModernTheme.Surface,
                .ForeColor = ModernTheme.TextPrimary,
                .Font = ModernTheme.GetFont(10.5F, FontStyle.Regular),
                .DialogResult = System.Windows.Forms.DialogResult.Cancel}
            drop.FlatAppearance.BorderColor = ModernTheme.Border

            bar.Controls.Add(drop)
            bar.Controls.Add(save)

            Me.AcceptButton = save
            Me.CancelButton = drop

            ' Top-docked controls stack in reverse order of adding. The title caption ends up at
            ' the top, followed by the name box, the note caption and the note box, with the
            ' button bar at the bottom.
            Me.Controls.Add(_note)
            Me.Controls.Add(Caption(UiText.T("الملاحظة (اختياري)")))
            Me.Controls.Add(_name)
            Me.Controls.Add(Caption(UiText.T("اسم الفاتورة")))
            Me.Controls.Add(bar)

            ' The button has already set the form's DialogResult to OK when this handler runs.
            ' Resetting it to None keeps the dialog open and returns focus to the name box.
            AddHandler save.Click, Sub(s, e)
                                       If Me.HoldTitle.Length = 0 Then
                                           Me.DialogResult = System.Windows.Forms.DialogResult.None
                                           _name.Focus()
                                       End If
                                   End Sub
        End Sub

        ''' <summary>
        ''' Small bold caption label docked at the top, with its text aligned to the bottom so it
        ''' sits just above the box it names.
        ''' </summary>
        Private Shared Function Caption(ByVal text As String) As Label
            Return New Label() With {
                .Text = text, .Dock = DockStyle.Top, .Height = 26,
                .TextAlign = ContentAlignment.BottomLeft,
                .Font = ModernTheme.GetFont(9.5F, FontStyle.Bold),
                .ForeColor = ModernTheme.TextSecondary}
        End Function
    End Class
#End Region

End Class
