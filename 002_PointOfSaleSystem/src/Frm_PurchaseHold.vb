' Saves a purchase invoice's lines as a held invoice, or lists held purchase invoices so one can
' be recalled or deleted. The mode depends on IsUsed. When it is False, Load hides the form and
' calls HoldNow, which reuses RecalledHoldID or creates a new hold, then writes every live row of
' DtDetailsInvoice through SaveLines. When it is True, BuildList builds the list screen in code
' and LoadHeld fills it. RecallSelected then puts the chosen hold's lines and ids into DtHold,
' HoldID, StoreID and SupplierID. In both modes the caller reads the result from DialogResult and
' these properties after the form closes.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports System.Drawing
Imports System.Windows.Forms.ToolTip
Imports System.ComponentModel
Imports SELNOLOR
Imports ApexSerialEcr
Imports System.Data.OleDb
Imports GeneralApp
Imports System.Math
Imports System.Security


Public Class Frm_PurchaseHold
    Inherits Frm_Design
    ''' <summary>
    ''' Filled by RecallSelected with the recalled hold's lines. It is replaced even when that hold
    ''' has no lines and the recall is rejected.
    ''' </summary>
    Public Property DtHold As New DataTable
    ''' <summary>
    ''' Id of the hold that was saved or recalled. "-1" means neither has happened yet.
    ''' </summary>
    Public Property HoldID As String = "-1"
    ''' <summary>
    ''' False runs the hidden save path on Load. True shows the list of held invoices.
    ''' </summary>
    Public Property IsUsed As Boolean = False

    Public Property DtDetailsInvoice As New DataTable
    Public Property Total As Double = 0
    Public Property StoreID As Integer = 0
    Public Property SupplierID As Integer = 0
    ''' <summary>
    ''' "-1" makes HoldNow create a new hold. Any other value makes it overwrite that existing hold.
    ''' </summary>
    Public Property RecalledHoldID As String = "-1"

    ''' <summary>
    ''' Runs the save path directly, without Load, and returns the DialogResult that HoldNow set, OK
    ''' or Cancel. Owner is assigned first because the failure toast is shown on Me.Owner.
    ''' </summary>
    Public Function HoldWithoutWindow(owner As Form) As DialogResult
        Me.Owner = owner
        HoldNow()
        Return Me.DialogResult
    End Function

    Private ReadOnly _search As New TextBox
    Private ReadOnly _grid As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True,
                                                     .AllowUserToAddRows = False, .AllowUserToDeleteRows = False,
                                                     .RowHeadersVisible = False,
                                                     .SelectionMode = DataGridViewSelectionMode.FullRowSelect,
                                                     .MultiSelect = False, .AutoGenerateColumns = False}
    Private ReadOnly _recall As New Button
    ''' <summary>
    ''' Unfiltered result of Held(). ShowRows filters this table and binds a copy, so the grid never
    ''' edits it.
    ''' </summary>
    Private _held As DataTable

    ''' <summary>
    ''' Used only by BuildList, which sends a hint text to the search box's native window.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="SendMessageW", CharSet:=CharSet.Unicode)>
    Private Shared Function SetCueBanner(hWnd As IntPtr, msg As Integer,
                                         wParam As IntPtr, lParam As String) As IntPtr
    End Function

    Public Sub New()
        ' The language and layout are set before InitializeComponent, so the designer controls are
        ' created under the chosen layout. A setting value of 1 selects Arabic, and anything else
        ' selects English.
        If CDbl(My.Settings.LanguagID) = 1 Then
            PublicVariables.LanguageID = Languages.Arabic
        Else
            PublicVariables.LanguageID = Languages.English
        End If
        PublicFunctions.ChangeLayoutForm()
        InitializeComponent()
    End Sub

    Private Sub Frm_PurchaseHold_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Opacity 0 and ShowInTaskbar False keep the form from flashing on screen, because HoldNow
        ' closes it during Load.
        If Not IsUsed Then
            Me.Opacity = 0
            Me.ShowInTaskbar = False
            HoldNow()
        Else
            BuildList()
            LoadHeld()
        End If
    End Sub

    Private Sub HoldNow()
        ' Stays Nothing unless CreateHold returned an id, so only a hold created in this call is
        ' discarded on failure. A reused hold is left in place.
        Dim newHoldId As String = Nothing
        Try
            If RecalledHoldID <> "-1" Then
                DA_POS.DA_PurchaseHoldInvoice.Reuse(RecalledHoldID, StoreID, SupplierID, Total)
                HoldID = RecalledHoldID
            Else
                newHoldId = DA_POS.DA_PurchaseHoldInvoice.CreateHold(StoreID, SupplierID, Total)
                HoldID = newHoldId
            End If
            ' Lines are written only after the header id is known, because each line stores it as
            ' SInvoiceID.
            SaveLines(HoldID)
            Me.DialogResult = DialogResult.OK
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Name, "HoldNow", ex)
            ' If SaveLines fails partway, the new header id is passed to Discard. A failure in
            ' Discard is only logged, so the original error path still finishes with Cancel.
            If newHoldId IsNot Nothing Then
                Try
                    DA_POS.DA_PurchaseHoldInvoice.Discard(newHoldId)
                Catch ex2 As Exception
                    PublicFunctions.Log_Error(Me.Name, "HoldNow.Discard", ex2)
                End Try
            End If
            Toast.Error(Me.Owner, UiText.T("تعذّر تعليق الفاتورة. لم يُحفظ شيء."))
            Me.DialogResult = DialogResult.Cancel
        End Try
        ' Runs on both success and failure, so the form closes with OK or Cancel.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Turns DBNull into 0. For example, a row with a null Qty and UnitPrice 5 saves Qty 0 and
    ''' UnitPrice 5.
    ''' </summary>
    Private Shared Function Num(row As DataRow, column As String) As Double
        Return If(IsDBNull(row(column)), 0, Convert.ToDouble(row(column)))
    End Function

    Private Sub SaveLines(id As String)
        Dim daHoldPurchaseLines As New DA_POS.DA_PurchaseDetailsHold
        For Each Dr As DataRow In DtDetailsInvoice.Rows
            ' Reading fields of a deleted DataRow throws, so rows removed in the invoice grid but
            ' not yet accepted are skipped.
            If Dr.RowState = DataRowState.Deleted Then
                Continue For
            End If
            Dim BrHoldLine As New SELNOLOR.BR_PurchaseDetailsHold
            BrHoldLine.SInvoiceID = id
            BrHoldLine.ProductBarcode = Convert.ToString(Dr("ProductBarcode"))
            BrHoldLine.UnitPrice = Num(Dr, "UnitPrice")
            BrHoldLine.Qty = Num(Dr, "Qty")
            BrHoldLine.DiscountValue = Num(Dr, "DiscountValue")
            BrHoldLine.DiscountPer = Num(Dr, "DiscountPer")
            BrHoldLine.TaxPer = Num(Dr, "TaxPer")
            BrHoldLine.TaxValue = Num(Dr, "TaxValue")
            ' A null serial is saved as False.
            BrHoldLine.serial = (Not IsDBNull(Dr("serial"))) AndAlso Convert.ToBoolean(Dr("serial"))
            BrHoldLine.PtoductsDesc = Convert.ToString(Dr("PtoductsDesc"))
            ' Always stored as 0 for purchase holds, whatever the source row holds.
            BrHoldLine.ServicePer = 0
            ' CInt rounds the Double to the nearest integer, with halves going to even, so 2.5
            ' becomes 2.
            BrHoldLine.GroupID = CInt(Num(Dr, "GroupID"))
            BrHoldLine.SellPrice = Num(Dr, "SellPrice")
            BrHoldLine.Cost = Num(Dr, "Cost")
            BrHoldLine.IndexRow = CInt(Num(Dr, "IndexRow"))
            ' Left at the line object's default when the source date is null.
            If Not IsDBNull(Dr("ExpiryDate")) Then BrHoldLine.ExpiryDate = Convert.ToDateTime(Dr("ExpiryDate"))
            BrHoldLine.Bouns = Num(Dr, "Bouns")
            BrHoldLine.FirstCost = Num(Dr, "FirstCost")
            BrHoldLine.ItemCost = Num(Dr, "ItemCost")
            BrHoldLine.Total = Num(Dr, "Total")
            BrHoldLine.LastCost = Num(Dr, "LastCost")
            ' Each line is inserted on its own. An exception here leaves earlier lines already
            ' written and passes up to HoldNow's Catch.
            daHoldPurchaseLines.Insert(BrHoldLine)
        Next
    End Sub

    Private Sub BuildList()
        ScreenStyle.MarkEmbedded(Me)
        Me.SuspendLayout()
        ' The designer's controls are removed, so the list screen is built entirely from the
        ' controls below.
        Me.Controls.Clear()
        Me.Text = String.Empty
        Me.FormBorderStyle = FormBorderStyle.FixedSingle
        Me.ControlBox = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.AutoScaleMode = AutoScaleMode.None
        Me.ClientSize = New Size(760, 560)
        Me.BackColor = ModernTheme.Canvas
        ' The form sees key presses before the focused search box does. This is how Enter, Escape
        ' and the arrow keys reach List_KeyDown while the user types.
        Me.KeyPreview = True

        Dim theme As New Panel With {.Dock = DockStyle.Top, .Height = 58, .BackColor = ModernTheme.Surface}
        Dim themeClose As New Button With {.Text = "✕", .Width = 58, .Dock = DockStyle.Left,
                                           .FlatStyle = FlatStyle.Flat, .BackColor = ModernTheme.Surface,
                                           .ForeColor = ModernTheme.TextSecondary,
                                           .Font = ModernTheme.GetFont(13, FontStyle.Bold), .Cursor = Cursors.Hand,
                                           .TabStop = False}
        themeClose.FlatAppearance.BorderSize = 0
        themeClose.FlatAppearance.MouseOverBackColor = ModernTheme.Mix(ModernTheme.Surface, ModernTheme.Danger, 0.14F)
        ' Closing here does not set DialogResult to OK, so the caller does not treat it as a
        ' recall.
        AddHandler themeClose.Click, Sub() Me.Close()
        Dim themeTitle As New Label With {.Text = UiText.T("فواتير الشراء المعلّقة"), .Dock = DockStyle.Fill,
                                          .TextAlign = ContentAlignment.MiddleLeft,
                                          .Font = ModernTheme.GetFont(15, FontStyle.Bold),
                                          .ForeColor = ModernTheme.TextPrimary, .Padding = New Padding(14, 0, 14, 0)}
        theme.Controls.Add(themeTitle)
        ' Docking is laid out from the last added control to the first. The close button therefore
        ' takes the left edge, and the title fills the rest.
        theme.Controls.Add(themeClose)

        Dim searchHost As New Panel With {.Dock = DockStyle.Top, .Height = 56, .BackColor = ModernTheme.Canvas,
                                          .Padding = New Padding(14, 12, 14, 8)}
        _search.Dock = DockStyle.Fill
        _search.Font = ModernTheme.GetFont(11.5, FontStyle.Regular)
        _search.BorderStyle = BorderStyle.FixedSingle
        searchHost.Controls.Add(_search)
        ' The list is re-filtered on every keystroke against the already loaded _held, with no new
        ' query.
        AddHandler _search.TextChanged, Sub() ShowRows()
        ' The call needs the native handle, so it waits for HandleCreated instead of running right
        ' away.
        AddHandler _search.HandleCreated, Sub()
                                              SetCueBanner(_search.Handle, 5377, New IntPtr(1),
                                                           UiText.T("ابحث برقم الفاتورة أو اسم المورد"))
                                          End Sub

        ModernSkin.SkinGrid(_grid)
        _grid.RowTemplate.Height = 40
        _grid.ColumnHeadersHeight = 36
        _grid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        ' Fill weights 14, 50, 14 and 22 add up to 100, so the supplier column gets half the
        ' width. AutoGenerateColumns is False, so StoreID and SupplierID stay hidden but can still
        ' be read through DataBoundItem.
        _grid.Columns.Add(Column("ID", UiText.T("الرقم"), 14, Nothing))
        _grid.Columns.Add(Column("SuppName", UiText.T("المورد"), 50, Nothing))
        _grid.Columns.Add(Column("ItemsCount", UiText.T("الأصناف"), 14, "0"))
        _grid.Columns.Add(Column("Total", UiText.T("الإجمالي"), 22, "N3"))
        AddHandler _grid.CellDoubleClick,
                   Sub(sender As Object, e As DataGridViewCellEventArgs)
                       ' Header cells report RowIndex -1, so double-clicking a header does not
                       ' recall anything.
                       If e.RowIndex >= 0 Then RecallSelected()
                   End Sub
        AddHandler _grid.DataError, Sub(sender As Object, e As DataGridViewDataErrorEventArgs)
                                        ' Bad cell values are ignored instead of raising the
                                        ' grid's default error dialog.
                                        e.ThrowException = False
                                    End Sub

        Dim themeBar As New Panel With {.Dock = DockStyle.Bottom, .Height = 62, .BackColor = ModernTheme.Surface,
                                        .Padding = New Padding(14, 12, 14, 12)}
        _recall.Text = UiText.T("استرجاع الفاتورة")
        _recall.Dock = DockStyle.Left
        _recall.Width = 190
        _recall.FlatStyle = FlatStyle.Flat
        _recall.FlatAppearance.BorderSize = 0
        _recall.BackColor = ModernTheme.Success
        _recall.ForeColor = Color.White
        _recall.Font = ModernTheme.GetFont(11, FontStyle.Bold)
        _recall.Cursor = Cursors.Hand
        AddHandler _recall.Click, Sub() RecallSelected()
        Dim themeDelete As New Button With {.Text = UiText.T("حذف"), .Dock = DockStyle.Left, .Width = 96,
                                            .FlatStyle = FlatStyle.Flat, .BackColor = ModernTheme.Surface,
                                            .ForeColor = ModernTheme.Danger,
                                            .Font = ModernTheme.GetFont(10, FontStyle.Bold), .Cursor = Cursors.Hand,
                                            .TabStop = False}
        themeDelete.FlatAppearance.BorderColor = ModernTheme.Border
        AddHandler themeDelete.Click, Sub() DeleteSelected()
        themeBar.Controls.Add(themeDelete)
        ' The recall button is added last, so it docks leftmost, with the delete button to its
        ' right.
        themeBar.Controls.Add(_recall)

        Dim host As New Panel With {.Dock = DockStyle.Fill, .BackColor = ModernTheme.Canvas,
                                    .Padding = New Padding(14, 0, 14, 12)}
        host.Controls.Add(_grid)
        ' The host panel is added first and the title panel last. Docking order then places the
        ' title at the top, the search box under it and the button bar at the bottom, and the grid
        ' fills the space left over.
        Me.Controls.Add(host)
        Me.Controls.Add(themeBar)
        Me.Controls.Add(searchHost)
        Me.Controls.Add(theme)
        Me.ResumeLayout(True)

        AddHandler Me.KeyDown, AddressOf List_KeyDown
        AddHandler Me.Shown, Sub() _search.Focus()
    End Sub

    ''' <summary>
    ''' DataPropertyName binds the column to the field with the same name in Held(). Sorting is
    ''' turned off, so grid order matches the query order.
    ''' </summary>
    Private Shared Function Column(name As String, header As String, weight As Single,
                                   format As String) As DataGridViewColumn
        Dim c As New DataGridViewTextBoxColumn With {.DataPropertyName = name, .Name = name, .HeaderText = header,
                                                     .FillWeight = weight,
                                                     .SortMode = DataGridViewColumnSortMode.NotSortable}
        If format IsNot Nothing Then c.DefaultCellStyle.Format = format
        Return c
    End Function

    Private Sub LoadHeld()
        Try
            _held = DA_POS.DA_PurchaseHoldInvoice.Held()
            ' The current search text is applied again right away, so a filter typed before a
            ' delete still holds after the reload.
            ShowRows()
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Name, "LoadHeld", ex)
            Toast.Error(Me, UiText.T("تعذّرت قراءة الفواتير المعلّقة."))
        End Try
    End Sub

    Private Sub ShowRows()
        ' Text changes can happen before the first load succeeds, and they do nothing until _held
        ' exists.
        If _held Is Nothing Then Return
        ' The search splits on spaces, and every term must appear in the normalized ID and
        ' supplier name. For example, "12 ahm" matches "123 Ahmed" only if the normalized name
        ' contains "ahm". An empty box gives no terms, and All is then true for every row.
        Dim terms As String() =
                SearchableCombo.NormalizeArabic(_search.Text).Split(
                    New Char() {" "c},
                    StringSplitOptions.RemoveEmptyEntries)
        Dim rows = _held.Rows.Cast(Of DataRow)().Where(
            Function(r)
                Dim hay As String =
                        SearchableCombo.NormalizeArabic(
                            Convert.ToString(r("ID")) _
                            & " " & Convert.ToString(r("SuppName")))
                Return terms.All(Function(t) hay.Contains(t))
            End Function).ToList()
        _grid.DataSource =
                If(rows.Count > 0, rows.CopyToDataTable(), _held.Clone())
        ' Recall is disabled when nothing is shown. Enter and double-click still call
        ' RecallSelected, which returns when there is no row.
        _recall.Enabled = rows.Count > 0
    End Sub

    Private Function SelectedRow() As DataRowView
        If _grid.CurrentRow Is Nothing Then Return Nothing
        ' Returns Nothing when there is no current row or the bound item is not a DataRowView.
        Return TryCast(_grid.CurrentRow.DataBoundItem, DataRowView)
    End Function

    Private Sub RecallSelected()
        Dim dr As DataRowView = SelectedRow()
        If dr Is Nothing Then Return
        Try
            Dim id As String = Convert.ToString(dr("ID"))
            DtHold = DA_POS.DA_PurchaseHoldInvoice.Lines(id)
            ' A hold without lines is refused, and HoldID, StoreID and SupplierID keep their
            ' earlier values.
            If DtHold.Rows.Count = 0 Then
                Toast.Warn(Me, UiText.T("هذه الفاتورة بلا أسطر."))
                Return
            End If
            HoldID = id
            StoreID = Convert.ToInt32(dr("StoreID"))
            SupplierID = Convert.ToInt32(dr("SupplierID"))
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Name, "RecallSelected", ex)
            Toast.Error(Me, UiText.T("تعذّر استرجاع الفاتورة."))
        End Try
    End Sub

    Private Sub DeleteSelected()
        Dim dr As DataRowView = SelectedRow()
        If dr Is Nothing Then Return
        ' Deleting a held purchase uses the delete permission of "Frm_Purchase".
        If Not AppPermissions.CanDelete("Frm_Purchase") Then
            Toast.Error(Me, UiText.T("لا تملك صلاحية حذف فاتورة معلّقة."))
            Return
        End If
        If MessageBox.Show(UiText.T("حذف الفاتورة المعلّقة رقم ") _
                        & Convert.ToString(dr("ID")) & UiText.T(" نهائياً؟"),
                           UiText.T("الانتظار"), MessageBoxButtons.YesNo, MessageBoxIcon.Warning) <>
           DialogResult.Yes Then Return
        Try
            DA_POS.DA_PurchaseHoldInvoice.Discard(Convert.ToString(dr("ID")))
            ' The grid is rebuilt from a fresh Held() query, so the deleted hold disappears along
            ' with any other changes.
            LoadHeld()
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Name, "DeleteSelected", ex)
            Toast.Error(Me, UiText.T("تعذّر الحذف."))
        End Try
    End Sub

    Private Sub List_KeyDown(sender As Object, e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Escape
                Me.Close()
                e.Handled = True
                e.SuppressKeyPress = True
            Case Keys.Enter
                RecallSelected()
                e.Handled = True
                e.SuppressKeyPress = True
            ' Moves one row at a time while focus stays in the search box. With no current row,
            ' Down selects row 0, and Up gives -2, which is ignored. Moves past either end do
            ' nothing.
            Case Keys.Up, Keys.Down
                If _grid.RowCount = 0 Then Return
                Dim index As Integer = (If(_grid.CurrentRow Is Nothing, -1, _grid.CurrentRow.Index)) _
                                       + (If(e.KeyCode = Keys.Down, 1, -1))
                If index >= 0 AndAlso index < _grid.RowCount Then
                    _grid.CurrentCell = _grid.Rows(index).Cells(0)
                End If
                e.Handled = True
                e.SuppressKeyPress = True
        End Select
    End Sub
End Class
