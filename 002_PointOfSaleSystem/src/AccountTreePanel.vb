' Shows the chart of accounts as a tree, with a details pane for the selected account, a debounced
' search box, a toolbar, a context menu, keyboard shortcuts and drag-and-drop moving. ReloadTree
' fetches one table from _da, indexes it into _rows (by id) and _children (by parent id), and
' rolls balances up into _totals. Rebuild and AddNodes then recreate the nodes from _children.
' Every node's Tag and Name carry its account id, which CurrentRow, SelectAccount and the
' expand-state helpers rely on. Add, edit, move and delete go through a dialog or _da, then call
' ReloadTree with an id to reselect and raise Changed. The first load is deferred until the
' control becomes visible.
Option Strict On

Imports System.Drawing.Drawing2D

''' <summary>دليل الحسابات شجري: الشجرة باسماء الحسابات والرمز والأرصدة فرعية، وتشريحة الحساب المحدد.</summary>
Public Class AccountTreePanel : Inherits UserControl

    ''' <summary>
    ''' Unicode marshalling sends the string lParam as UTF-16 text; SetCue is the only caller.
    ''' </summary>
    <Runtime.InteropServices.DllImport("user32.dll", CharSet:=Runtime.InteropServices.CharSet.Unicode)>
    Private Shared Function SendMessage(hWnd As IntPtr, msg As Integer, wParam As IntPtr, lParam As String) As IntPtr
    End Function
    ''' <summary>
    ''' These indices follow the order in which the constructor adds glyphs to _images: active
    ''' group, active leaf, inactive leaf, inactive group.
    ''' </summary>
    Private Const ImgGroup As Integer = 0, ImgLeaf As Integer = 1, ImgLeafOff As Integer = 2,
        ImgGroupOff As Integer = 3
    ''' <summary>
    ''' ShowDetails indexes this with AccType - 1, so AccType 1 maps to element 0; values outside
    ''' 1..5 are shown as the raw number.
    ''' </summary>
    Public Shared ReadOnly TypeNames() As String = {"أصول", "خصوم",
                                                    "حقوق ملكية", "إيرادات",
                                                    "مصروفات"}

    ''' <summary>
    ''' Raised only after a successful add, edit, move or delete, not after a plain refresh.
    ''' </summary>
    Public Event Changed As EventHandler

    Private ReadOnly _da As New DA_POS.DA_Accounting
    Private ReadOnly _tree As New TreeView()
    Private ReadOnly _search As New TextBox()
    Private ReadOnly _searchTimer As New Timer With {.Interval = 300}
    Private ReadOnly _status As New Label()
    Private ReadOnly _menu As New ContextMenuStrip()
    Private ReadOnly _images As New ImageList With {.ImageSize = New Size(16, 16),
                                                    .ColorDepth = ColorDepth.Depth32Bit}
    ''' <summary>
    ''' Value labels of the details pane, keyed by the first string of each pair in the constructor;
    ''' ShowDetails writes through these keys.
    ''' </summary>
    Private ReadOnly _values As New Dictionary(Of String, Label)
    ''' <summary>
    ''' AccountID to row from the latest load; cleared and refilled on each successful ReloadTree.
    ''' </summary>
    Private ReadOnly _rows As New Dictionary(Of Integer, DataRow)
    ''' <summary>
    ''' Parent id to its child rows in table order; key 0 collects rows whose ParentID is null,
    ''' which are the top-level nodes.
    ''' </summary>
    Private ReadOnly _children As New Dictionary(Of Integer, List(Of DataRow))
    ''' <summary>
    ''' Rolled-up balance per account: its own Balance plus the balances of all its descendants.
    ''' </summary>
    Private ReadOnly _totals As New Dictionary(Of Integer, Decimal)
    Private _table As DataTable
    ''' <summary>يعيد الفروع التي يُحمَّل الدليل بحسبها.</summary>
    Public Property BranchesProvider As Func(Of String)
    ''' <summary>
    ''' Ids matched by the current search, or Nothing when the search is empty; AddNodes highlights
    ''' these ids.
    ''' </summary>
    Private _matches As HashSet(Of Integer)
    ''' <summary>
    ''' Makes OnVisibleChanged trigger the automatic load only once.
    ''' </summary>
    Private _loaded As Boolean
    ''' <summary>
    ''' Kept so PlaceSides can re-dock the details pane whenever RightToLeft changes.
    ''' </summary>
    Private _details As TableLayoutPanel

    Public Sub New()
        Font = ModernTheme.BodyFont
        BackColor = ModernTheme.Canvas
        ' The order of these four calls must match the ImgGroup, ImgLeaf, ImgLeafOff and
        ' ImgGroupOff constants.
        _images.Images.Add(Glyph(True, True))
        _images.Images.Add(Glyph(False, True))
        _images.Images.Add(Glyph(False, False))
        _images.Images.Add(Glyph(True, False))

        _search.Width = 260
        _search.Font = ModernTheme.BodyFont
        _search.Margin = New Padding(0, 4, 10, 0)
        ' Each keystroke restarts the 300 ms timer, so filtering runs once after typing pauses
        ' rather than on every character.
        AddHandler _search.TextChanged,
            Sub()
                _searchTimer.Stop()
                _searchTimer.Start()
            End Sub
        AddHandler _searchTimer.Tick,
            Sub()
                ' The timer is stopped before filtering so that one pause produces exactly one
                ' ApplyFilter.
                _searchTimer.Stop()
                ApplyFilter()
            End Sub
        AddHandler _search.KeyDown,
            Sub(s, e)
                ' Down is consumed only when there is a node to land on. Escape is consumed only
                ' while there is text to clear. Any other key passes through unhandled.
                If e.KeyCode = Keys.Down AndAlso _tree.Nodes.Count > 0 Then
                    _tree.Focus() ' نزول منطقي من حقل الكتابة إلى الشجرة
                    e.Handled = True
                ElseIf e.KeyCode = Keys.Escape AndAlso _search.TextLength > 0 Then
                    _search.Clear() ' أول Escape تفرّغ البحث
                    e.SuppressKeyPress = True
                ElseIf e.KeyCode = Keys.Return Then
                    _searchTimer.Stop() ' Enter = بحث فوري
                    ApplyFilter()
                    e.SuppressKeyPress = True
                End If
            End Sub
        ' The cue text needs a native handle, and SetCue does nothing without one, so it is set
        ' once the handle exists.
        AddHandler _search.HandleCreated, Sub() SetCue(_search, UiText.T("بحث في الدليل: الاسم أو الرمز"))

        Dim bar As New FlowLayoutPanel With {
            .Dock = DockStyle.Top, .Height = 44, .Padding = New Padding(6, 6, 6, 0),
            .WrapContents = False, .BackColor = ModernTheme.Surface
        }
        ' The flow panel shows controls in the order they are added, so the search box comes
        ' first, followed by the buttons.
        bar.Controls.AddRange({
            _search,
            Btn(UiText.T("حساب فرعي"), UiText.T("إضافة حساب تحت المحدَّد (Insert)"), AddressOf AddChild, primary:=True),
                Btn(UiText.T("حساب رئيسي"), UiText.T("حساب في المستوى الأعلى (أصول، خصوم…)"), AddressOf AddRoot),
                Btn(UiText.T("تعديل"), UiText.T("تعديل المحدَّد (F2 أو نقر مزدوج)"), AddressOf EditSelected),
                Btn(UiText.T("نقل…"), UiText.T("نقل المحدَّد بفروعه إلى أب آخر (أو اسحبه وأفلته)"), AddressOf MoveSelected),
                Btn(UiText.T("حذف"), UiText.T("حذف حساب بلا قيود ولا فروع (Delete)"), AddressOf DeleteSelected),
                Btn(UiText.T("توسيع الكل"), Nothing, Sub() _tree.ExpandAll()),
                Btn(UiText.T("طي الكل"), Nothing, AddressOf CollapseToRoots),
                Btn(UiText.T("تحديث"), Nothing, Sub() ReloadTree())
        })

        _tree.Dock = DockStyle.Fill
        _tree.ImageList = _images
        _tree.HideSelection = False
        _tree.FullRowSelect = True
        _tree.ShowLines = True
        _tree.ItemHeight = 26
        _tree.Font = ModernTheme.BodyFont
        _tree.BorderStyle = BorderStyle.None
        _tree.BackColor = ModernTheme.Surface
        ' Together with the ItemDrag, DragOver and DragDrop handlers, this lets a user move an
        ' account under another by dragging.
        _tree.AllowDrop = True
        _tree.ContextMenuStrip = _menu
        AddHandler _tree.AfterSelect, Sub() ShowDetails()
        AddHandler _tree.NodeMouseDoubleClick, Sub(s, e) EditSelected()
        AddHandler _tree.NodeMouseClick,
            Sub(s, e)
                ' The right-clicked node is selected first because every context-menu command acts
                ' on CurrentRow, which reads the selected node.
                If e.Button = MouseButtons.Right Then _tree.SelectedNode = e.Node
            End Sub
        AddHandler _tree.KeyDown, AddressOf OnTreeKey
        AddHandler _tree.ItemDrag,
            Sub(s, e)
                ' The dragged TreeNode itself is the payload; OnDragOver and OnDragDrop read it
                ' back by its type.
                If e.Button = MouseButtons.Left Then _tree.DoDragDrop(e.Item,
                                                                     DragDropEffects.Move)
            End Sub
        AddHandler _tree.DragOver, AddressOf OnDragOver
        AddHandler _tree.DragDrop, AddressOf OnDragDrop

        _menu.Items.Add("إضافة حساب فرعي", Nothing, Sub() AddChild())
        _menu.Items.Add("تعديل", Nothing, Sub() EditSelected())
        _menu.Items.Add("نقل إلى…", Nothing, Sub() MoveSelected())
        _menu.Items.Add("حذف", Nothing, Sub() DeleteSelected())
        _menu.Items.Add(New ToolStripSeparator())
        _menu.Items.Add("توسيع الفرع", Nothing,
                        Sub() If _tree.SelectedNode IsNot Nothing Then _tree.SelectedNode.ExpandAll())

        Dim details As New TableLayoutPanel With {
            .Dock = DockStyle.Left, .Width = 340, .ColumnCount = 2, .Padding = New Padding(12, 10, 12, 10),
            .BackColor = ModernTheme.Surface, .AutoScroll = True
        }
        details.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 110))
        details.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        ' Each pair is a key and a caption. The key indexes _values, and each pair produces one
        ' caption label and one value label on the same grid row.
        For Each pair As String() In {
            New String() {"Code", "الرمز"}, New String() {"NameAr", "الاسم"},
            New String() {"NameEn", "بالإنجليزية"}, New String() {"Kind", "النوع"},
            New String() {"Role", "الحساب"}, New String() {"Nature", "الطبيعة"},
            New String() {"Currency", "العملة"}, New String() {"FsGroup", "القوائم المالية"},
            New String() {"State", "الحالة"}, New String() {"Balance", "الرصيد"},
            New String() {"Children", "الفروع"}, New String() {"Map", "مربوط بـ"}
        }
            Dim caption As New Label() With {.Text = pair(1), .AutoSize = True,
                .ForeColor = ModernTheme.TextSecondary, .Margin = New Padding(0, 6, 0, 0)}
            Dim value As New Label() With {.Text = "—", .AutoSize = True,
                .MaximumSize = New Size(200, 0), .Margin = New Padding(0, 6, 0, 0)}
            details.Controls.Add(caption)
            details.Controls.Add(value)
            _values(pair(0)) = value
        Next
        Dim hint As New Label() With {
            .AutoSize = True, .MaximumSize = New Size(300, 0),
            .ForeColor = ModernTheme.TextSecondary, .Margin = New Padding(0, 16, 0, 0),
                .Text = UiText.T("فرعي: Insert   ·   تعديل: F2   ·   حذف: Delete   ·   نقل: سحب")
        }
        details.Controls.Add(hint)
        ' The shortcut hint spans both columns beneath the field rows.
        details.SetColumnSpan(hint, 2)

        _status.Dock = DockStyle.Bottom
        _status.Height = 26
        _status.Padding = New Padding(10, 5, 10, 0)
        _status.ForeColor = ModernTheme.TextSecondary
        _status.BackColor = ModernTheme.SurfaceAlt

        ' _details must be assigned before PlaceSides runs, because PlaceSides docks it to a side.
        _details = details
        PlaceSides()
        ' Docked controls added later are laid out first, so the Fill tree is added first and
        ' takes only the space the other controls leave.
        Controls.Add(_tree)
        Controls.Add(details)
        Controls.Add(_status)
        Controls.Add(bar) ' الشريط أخيراً ليحجز السقف بكامل العرض
    End Sub

    ''' <summary>يضبط اتجاه الشجرة مع RightToLeft، ويضع لوح التفاصيل يساراً في RTL ويميناً في غيره.</summary>
    Private Sub PlaceSides()
        ' The tree follows the control's RightToLeft, and the details pane sits on the opposite
        ' docking side to match. For example, under Yes the pane docks Left.
        Dim rtl As Boolean = RightToLeft = System.Windows.Forms.RightToLeft.Yes
        _tree.RightToLeft = If(rtl, System.Windows.Forms.RightToLeft.Yes, System.Windows.Forms.RightToLeft.No)
        _tree.RightToLeftLayout = rtl
        If _details IsNot Nothing Then _details.Dock = If(rtl, DockStyle.Left, DockStyle.Right)
    End Sub

    Protected Overrides Sub OnRightToLeftChanged(e As EventArgs)
        MyBase.OnRightToLeftChanged(e)
        PlaceSides()
    End Sub
    ''' <summary>
    ''' A new parent can change the inherited RightToLeft, so the layout is recomputed.
    ''' </summary>
    Protected Overrides Sub OnParentChanged(e As EventArgs)
        MyBase.OnParentChanged(e)
        PlaceSides()
    End Sub

    ''' <summary>يحمّل الشجرة عند الظهور أول مرة فقط (يُعيد تعبئتها بعدها عبر ReloadTree).</summary>
    Protected Overrides Sub OnVisibleChanged(e As EventArgs)
        MyBase.OnVisibleChanged(e)
        ' _loaded is set before loading so that a visibility change during the load cannot start a
        ' second load. DesignMode prevents any data access in the designer.
        If Visible AndAlso Not _loaded AndAlso Not DesignMode Then
            _loaded = True
            ReloadTree()
        End If
    End Sub

    ''' <summary>عدد الحسابات المحمّلة.</summary>
    Public ReadOnly Property AccountCount As Integer
        Get
            Return If(_table Is Nothing, 0, _table.Rows.Count)
        End Get
    End Property

    ''' <summary>عدد العقد الظاهرة في الشجرة.</summary>
    Public ReadOnly Property VisibleNodeCount As Integer
        Get
            ' GetNodeCount(True) counts all nodes, including children of collapsed nodes, not only
            ' the rows on screen.
            Return _tree.GetNodeCount(True)
        End Get
    End Property

    ''' <summary>
    ''' Maps the selected node's Tag back to its row. Returns Nothing when nothing is selected or
    ''' the id is not in _rows.
    ''' </summary>
    Public ReadOnly Property CurrentRow As DataRow
        Get
            If _tree.SelectedNode Is Nothing Then Return Nothing
            Dim r As DataRow = Nothing
            _rows.TryGetValue(CInt(_tree.SelectedNode.Tag), r)
            Return r
        End Get
    End Property

    ''' <summary>
    ''' يعيد تحميل الدليل: يحفظ العقد المفتوحة، يجمّع الأرصدة أسفل-أعلى من صورة
    ''' واحدة، ولا يغيّر أي شيء في الدليل نفسه.
    ''' </summary>
    Public Sub ReloadTree(Optional selectId As Integer? = Nothing)
        ' The expanded ids and the selected id are captured before the nodes are destroyed,
        ' because afterwards they can only be found again by id.
        Dim expanded As New HashSet(Of Integer)
        CollectExpanded(_tree.Nodes, expanded)
        Dim firstLoad As Boolean = (_table Is Nothing)
        If selectId Is Nothing AndAlso _tree.SelectedNode IsNot Nothing Then _
            selectId = CInt(_tree.SelectedNode.Tag)

        ' If the fetch fails, the previous table, indexes and nodes stay in place, the error is
        ' shown in the status bar, and the method returns early.
        Try
            Cursor = Cursors.WaitCursor
            _table = _da.Tree(AppSession.UserID, BranchesProvider?.Invoke())
        Catch ex As Exception
            PublicFunctions.Log_Error("AccountTreePanel", "ReloadTree", ex)
            _status.Text = UiText.T("تعذّر تحميل الدليل: ") & ex.Message
            Return
        Finally
            Cursor = Cursors.Default
        End Try

        _rows.Clear()
        _children.Clear()
        ' Example: rows 1 (null parent), 2 (parent 1) and 3 (parent 1) give _children(0) = [1] and
        ' _children(1) = [2, 3].
        For Each r As DataRow In _table.Rows
            Dim id As Integer = Convert.ToInt32(r("AccountID"))
            _rows(id) = r
            Dim p As Integer = If(IsDBNull(r("ParentID")), 0, Convert.ToInt32(r("ParentID")))
            If Not _children.ContainsKey(p) Then _children(p) = New List(Of DataRow)
            _children(p).Add(r)
        Next

        _totals.Clear()
        ' Rolling up starts from the top-level rows. A row whose parent id is absent from the
        ' table is never reached here or by AddNodes, and ShowDetails then shows 0 as its balance.
        For Each r As DataRow In If(_children.ContainsKey(0), _children(0), New List(Of DataRow))
            Total(Convert.ToInt32(r("AccountID")))
        Next

        ' While a search is active, the filter is reapplied to the new data, so the filtered view
        ' survives a reload.
        If _search.TextLength > 0 Then
            ApplyFilter()
        Else
            Rebuild(Nothing)
            ' The first load opens only the top level; later reloads reopen the same ids that were
            ' open before.
            If firstLoad Then
                For Each n As TreeNode In _tree.Nodes
                    n.Expand()
                Next
            Else
                RestoreExpanded(_tree.Nodes, expanded)
            End If
        End If
        ' The requested account is selected if it is visible; otherwise the first top-level node
        ' is selected, if any.
        If selectId IsNot Nothing Then SelectAccount(selectId.Value)
        If _tree.SelectedNode Is Nothing AndAlso _tree.Nodes.Count > 0 Then _
            _tree.SelectedNode = _tree.Nodes(0)
        ' Skipped while searching because ApplyFilter has already written the match count.
        If _search.TextLength = 0 Then _status.Text = If(_table.Rows.Count = 0,
            UiText.T("الدليل فارغ. أنشئ القالب من تبويب «الإعداد» أو أضف «حساباً رئيسياً»."),
            _table.Rows.Count.ToString("#,0") & UiText.T(" حساباً"))
    End Sub

    ''' <summary>مجموع البند + أبنائه (يجمّع من الأسفل إلى الأعلى).</summary>
    Private Function Total(id As Integer) As Decimal
        ' Example: account 1 has Balance 100 and children 2 (40) and 3 (-10), so _totals(2) = 40,
        ' _totals(3) = -10 and _totals(1) = 130. Each reachable node is summed once.
        Dim s As Decimal = Convert.ToDecimal(_rows(id)("Balance"))
        If _children.ContainsKey(id) Then
            For Each c As DataRow In _children(id)
                s += Total(Convert.ToInt32(c("AccountID")))
            Next
        End If
        _totals(id) = s
        Return s
    End Function

    ''' <summary>يرسم العقد: كلها، أو المجموعة المعطاة فقط.</summary>
    Private Sub Rebuild(visible As HashSet(Of Integer))
        ' BeginUpdate suppresses redraw during the rebuild, and the Finally block guarantees
        ' EndUpdate even if node creation throws.
        _tree.BeginUpdate()
        Try
            _tree.Nodes.Clear()
            AddNodes(0, _tree.Nodes, visible)
        Finally
            _tree.EndUpdate()
        End Try
    End Sub

    ''' <summary>
    ''' Recursively adds the children of parentId. When a node is skipped, its whole subtree is
    ''' skipped too, so the visible set must also contain the ancestors of every id meant to appear.
    ''' </summary>
    Private Sub AddNodes(parentId As Integer, into As TreeNodeCollection, visible As HashSet(Of Integer))
        If Not _children.ContainsKey(parentId) Then Return
        For Each r As DataRow In _children(parentId)
            Dim id As Integer = Convert.ToInt32(r("AccountID"))
            If visible IsNot Nothing AndAlso Not visible.Contains(id) Then Continue For
            ' An account is treated as a group exactly when IsPostable is false.
            Dim isGroup As Boolean = Not Convert.ToBoolean(r("IsPostable"))
            Dim active As Boolean = Convert.ToBoolean(r("IsActive"))
            Dim pathOnly As Boolean = IsPathOnly(r)
            Dim text As String = Convert.ToString(r("Code")) & "   " & Convert.ToString(r("NameAr")) & If(active, "", UiText.T("   (موقوف)"))
            ' Groups use the gray icon when inactive or path-only; leaves depend on IsActive
            ' alone.
            Dim img As Integer = If(isGroup, If(active AndAlso Not pathOnly, ImgGroup, ImgGroupOff), If(active, ImgLeaf, ImgLeafOff))
            ' Name holds the id as a string so SelectAccount can find the node with Nodes.Find.
            Dim n As TreeNode = New TreeNode(text, img, img) With {.Tag = id, .Name = id.ToString()}
            If Not active OrElse pathOnly Then n.ForeColor = Color.Gray
            If _matches IsNot Nothing AndAlso _matches.Contains(id) Then n.BackColor = Color.FromArgb(255, 243, 196)
            into.Add(n)
            AddNodes(id, n.Nodes, visible)
        Next
    End Sub

    ''' <summary>يختار الحساب المعطى في الشجرة المرئية، إن ظهر فيها.</summary>
    Public Sub SelectAccount(id As Integer)
        ' Find with searchAll True searches every level by Name; only the first hit is used.
        Dim found = _tree.Nodes.Find(id.ToString(), True)
        If found.Length = 0 Then Return
        _tree.SelectedNode = found(0)
        found(0).EnsureVisible()
    End Sub

    ''' <summary>
    ''' Records the ids of expanded nodes at every depth, including expanded nodes under collapsed
    ''' parents.
    ''' </summary>
    Private Shared Sub CollectExpanded(nodes As TreeNodeCollection, into As HashSet(Of Integer))
        For Each n As TreeNode In nodes
            If n.IsExpanded Then into.Add(CInt(n.Tag))
            CollectExpanded(n.Nodes, into)
        Next
    End Sub

    Private Shared Sub RestoreExpanded(nodes As TreeNodeCollection, ids As HashSet(Of Integer))
        For Each n As TreeNode In nodes
            If ids.Contains(CInt(n.Tag)) Then n.Expand()
            RestoreExpanded(n.Nodes, ids)
        Next
    End Sub

    ''' <summary>
    ''' Collapses everything, then reopens only the top-level nodes, leaving their direct children
    ''' visible.
    ''' </summary>
    Private Sub CollapseToRoots()
        _tree.CollapseAll()
        For Each n As TreeNode In _tree.Nodes
            n.Expand()
        Next
    End Sub

    ''' <summary>مسار فقط: يظهر عقدة لأن تحته فرع مسموح.</summary>
    Private Shared Function IsPathOnly(r As DataRow) As Boolean
        ' The PathOnly column is optional; when it is missing or null, the row counts as not
        ' path-only.
        Return r.Table.Columns.Contains("PathOnly") AndAlso
               Not IsDBNull(r("PathOnly")) AndAlso Convert.ToBoolean(r("PathOnly"))
    End Function

    ''' <summary>صلاحية واحدة: عمود العلم إن وُجد، وإلا فمسموح.</summary>
    Private Shared Function Allowed(r As DataRow, flag As String) As Boolean
        ' Returns True when the flag column is missing or null, and otherwise returns the column's
        ' value. For example, an absent CanEdit allows the action, while CanEdit = False blocks
        ' it.
        Return Not (r.Table.Columns.Contains(flag) AndAlso Not IsDBNull(r(flag))) OrElse
               Convert.ToBoolean(r(flag))
    End Function

    Private Function Permit(r As DataRow, flag As String, what As String) As Boolean
        ' Path-only rows are always refused, whatever the flag says; on refusal the user is warned
        ' and False is returned.
        If Not IsPathOnly(r) AndAlso Allowed(r, flag) Then Return True
        Warn(UiText.T("لا صلاحية لك ") & what & " «" & Convert.ToString(r("NameAr")) &
             UiText.T("». تُمنح من «صلاحيات الحسابات»."))
        Return False
    End Function

    ''' <summary>
    ''' Fills the details pane from CurrentRow. An empty selection resets every value to a dash.
    ''' </summary>
    Private Sub ShowDetails()
        Dim r As DataRow = CurrentRow
        If r Is Nothing Then
            For Each v As Label In _values.Values
                v.Text = "—"
            Next
            Return
        End If
        ' For path-only rows, only the code, the name and an explanatory state are shown; every
        ' other field keeps the dash.
        If IsPathOnly(r) Then
            For Each v As Label In _values.Values
                v.Text = "—"
            Next
            _values("Code").Text = Convert.ToString(r("Code"))
            _values("NameAr").Text = Convert.ToString(r("NameAr"))
            _values("State").Text = UiText.T("مسار فقط: لا صلاحية لك بعرضه، ويظهر لتصل إلى فروعه المسموحة")
            Return
        End If
        Dim id As Integer = Convert.ToInt32(r("AccountID"))
        Dim kind As Integer = Convert.ToInt32(r("AccType"))
        Dim isGroup As Boolean = Not Convert.ToBoolean(r("IsPostable"))
        _values("Code").Text = Convert.ToString(r("Code"))
        _values("NameAr").Text = Convert.ToString(r("NameAr"))
        _values("NameEn").Text = If(IsDBNull(r("NameEn")), "—", Convert.ToString(r("NameEn")))
        _values("Kind").Text = If(kind >= 1 AndAlso kind <= 5, TypeNames(kind - 1), kind.ToString())
        _values("Role").Text = If(isGroup, UiText.T("رئيسي: يحوي حسابات ولا يُرحَّل إليه"), UiText.T("طرفي: يُرحَّل إليه"))
        ' EffectiveNature "D" shows as debit and any other value as credit. The suffix marks that
        ' the row's own Nature is null, so the effective value comes from the account type.
        _values("Nature").Text = If(Convert.ToString(r("EffectiveNature")) = "D", UiText.T("مدين"), UiText.T("دائن")) &
                                 If(IsDBNull(r("Nature")), UiText.T(" (حسب النوع)"), "")
        _values("Currency").Text = If(IsDBNull(r("CurrencyCode")), UiText.T("الأساسية"), Convert.ToString(r("CurrencyCode")))
        _values("FsGroup").Text = Convert.ToString(r("EffectiveFsGroup")) & If(IsDBNull(r("FsGroup")), UiText.T(" (حسب النوع)"), "")
        _values("State").Text = If(Convert.ToBoolean(r("IsActive")), UiText.T("نشط"), UiText.T("موقوف")) &
                                If(Convert.ToBoolean(r("HasLines")), UiText.T(" · عليه قيود"), "")
        ' Shows the rolled-up total rather than the row's own balance, with three decimals.
        _values("Balance").Text = If(_totals.ContainsKey(id), _totals(id), 0D).ToString("#,0.000")
        _values("Children").Text = If(_children.ContainsKey(id), _children(id).Count.ToString(), "0")
        _values("Map").Text = If(IsDBNull(r("MapKeys")), "—", Convert.ToString(r("MapKeys")))
    End Sub

    ''' <summary>معرّف مسار الحساب للتأكيدات: أكواده وأسماؤه من الجذر.</summary>
    Private Function Ancestry(r As DataRow) As String
        ' Walks up through ParentID until it reaches a top-level row or a parent missing from
        ' _rows. Example: account 11 under account 1 gives "1 name  ›  11 name".
        Dim parts As New List(Of String)
        Dim n As DataRow = r
        While n IsNot Nothing
            parts.Insert(0, Convert.ToString(n("Code")) & " " & Convert.ToString(n("NameAr")))
            Dim p As Integer = If(IsDBNull(n("ParentID")), 0, Convert.ToInt32(n("ParentID")))
            n = If(p = 0 OrElse Not _rows.ContainsKey(p), Nothing, _rows(p))
        End While
        Return String.Join("  ›  ", parts)
    End Function

    Public Sub AddChild()
        Dim r As DataRow = CurrentRow
        ' With no selection, adding a child falls back to adding a top-level account.
        If r Is Nothing Then
            AddRoot()
            Return
        End If
        ' Adding a child turns a postable account into a group. That is refused when it already
        ' has journal lines or is mapped in the accounting setup, and these checks run before the
        ' permission check.
        If Convert.ToBoolean(r("IsPostable")) Then ' حساب طرفي
            If Convert.ToBoolean(r("HasLines")) Then
                Warn(UiText.T("الحساب «") & Convert.ToString(r("NameAr")) & UiText.T("» عليه قيود — لا يصير رئيسياً. أضف الحساب تحت أبيه، أو أنشئ أباً جديداً وانقل إليه."))
                Return
            End If
            If Not IsDBNull(r("MapKeys")) Then
                Warn(UiText.T("الحساب «") & Convert.ToString(r("NameAr")) & UiText.T("» مربوط في إعداد المحاسبة (") & Convert.ToString(r("MapKeys")) & UiText.T(") — والربط لحساب طرفي فقط. فكّ الربط أولاً."))
                Return
            End If
        End If
        If Not Permit(r, "CanEdit", UiText.T("بالإضافة تحت")) Then Return
        RunAdd(r)
    End Sub

    Public Sub AddRoot()
        RunAdd(Nothing)
    End Sub

    Private Sub RunAdd(parent As DataRow)
        ' The parent's path is passed for display; a top-level add passes Nothing for both
        ' arguments.
        Using dlg As AccountEditDialog = AccountEditDialog.ForAdd(parent, If(parent Is Nothing, Nothing, Ancestry(parent)))
            dlg.ShowDialog(FindForm())
            ' The dialog's result is not consulted; AddedCount alone decides whether to reload and
            ' raise Changed, and LastAccountId is reselected.
            If dlg.AddedCount > 0 Then
                ReloadTree(dlg.LastAccountId)
                _status.Text = If(dlg.AddedCount = 1, UiText.T("أُضيف حساب واحد"), UiText.T("أُضيف ") & dlg.AddedCount & UiText.T(" حسابات"))
                RaiseEvent Changed(Me, EventArgs.Empty)
            End If
        End Using
    End Sub

    Public Sub EditSelected()
        Dim r As DataRow = CurrentRow
        If r Is Nothing OrElse Not Permit(r, "CanEdit", UiText.T("بتعديل")) Then Return
        Dim pid As Integer = If(IsDBNull(r("ParentID")), 0, Convert.ToInt32(r("ParentID")))
        ' The path passed is the parent's, not the edited account's own path; a top-level account
        ' or a missing parent passes Nothing.
        Using dlg As AccountEditDialog = AccountEditDialog.ForEdit(r, If(pid = 0 OrElse Not _rows.ContainsKey(pid), Nothing, Ancestry(_rows(pid))))
            If dlg.ShowDialog(FindForm()) = DialogResult.OK Then
                ReloadTree(Convert.ToInt32(r("AccountID")))
                RaiseEvent Changed(Me, EventArgs.Empty)
            End If
        End Using
    End Sub

    Public Sub MoveSelected()
        Dim r As DataRow = CurrentRow
        If r Is Nothing OrElse Not Permit(r, "CanEdit", UiText.T("بنقل")) Then Return
        Using dlg As New AccountMoveDialog(r)
            If dlg.ShowDialog(FindForm()) <> DialogResult.OK Then Return
            ' The move is performed only after the dialog confirms with OK.
            DoMove(Convert.ToInt32(r("AccountID")), dlg.NewParentId)
        End Using
    End Sub

    ''' <summary>ينقل الحساب بفروعه ويعيد هل تم النقل.</summary>
    Public Function DoMove(id As Integer, newParent As Integer?) As Boolean
        Try
            Dim promoted As Boolean = _da.MoveAccount(id, newParent, AppSession.UserID)
            ReloadTree(id)
            _status.Text = UiText.T("نُقل الحساب") & If(promoted, UiText.T(" — والأب الجديد صار رئيسياً"), "") & UiText.T(". الرموز والقيود كما هي.")
            RaiseEvent Changed(Me, EventArgs.Empty)
            Return True
        Catch ex As Exception
            Warn(ex.Message)
            Return False
        End Try
    End Function

    Public Sub DeleteSelected()
        Dim r As DataRow = CurrentRow
        If r Is Nothing OrElse Not Permit(r, "CanDelete", UiText.T("بحذف")) Then Return
        Dim id As Integer = Convert.ToInt32(r("AccountID"))
        ' The second button (No) is the default, so pressing Enter does not delete.
        If MessageBox.Show(UiText.T("حذف الحساب «") & Convert.ToString(r("Code")) & " " &
                           Convert.ToString(r("NameAr")) & UiText.T("»؟"),
                           UiText.T("حذف حساب"), MessageBoxButtons.YesNo,
                           MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then Return
        ' The parent id is captured before deleting so the parent can be selected after the
        ' reload. For a top-level account it is Nothing, and ReloadTree then falls back to the
        ' first root.
        Dim parentId As Integer? = If(IsDBNull(r("ParentID")), CType(Nothing, Integer?), Convert.ToInt32(r("ParentID")))
        Try
            _da.DeleteAccount(id, AppSession.UserID)
            ReloadTree(parentId)
            _status.Text = UiText.T("حُذف الحساب ") & Convert.ToString(r("Code"))
            RaiseEvent Changed(Me, EventArgs.Empty)
        Catch ex As Exception
            Warn(ex.Message)
        End Try
    End Sub

    Private Sub Warn(message As String)
        MessageBox.Show(message, UiText.T("دليل الحسابات"), MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub OnTreeKey(sender As Object, e As KeyEventArgs)
        ' KeyData includes modifiers, so for example Shift+Insert matches none of these cases.
        Select Case e.KeyData
            Case Keys.Insert
                AddChild() : e.Handled = True
            Case Keys.Delete
                DeleteSelected() : e.Handled = True
            Case Keys.F2
                EditSelected() : e.Handled = True
            Case Keys.Control Or Keys.F
                _search.Focus() : _search.SelectAll() : e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' The event coordinates are in screen space and are converted to tree client space. Dropping
    ''' on empty space returns Nothing, which means the top level.
    ''' </summary>
    Private Function DropTarget(e As DragEventArgs) As TreeNode
        Return _tree.GetNodeAt(_tree.PointToClient(New Point(e.X, e.Y)))
    End Function

    ''' <summary>
    ''' Returns True when node is the ancestor itself or lies anywhere beneath it.
    ''' </summary>
    Private Shared Function IsInside(node As TreeNode, ancestor As TreeNode) As Boolean
        Dim cur As TreeNode = node
        While cur IsNot Nothing
            If cur Is ancestor Then Return True
            cur = cur.Parent
        End While
        Return False
    End Function

    Private Sub OnDragOver(sender As Object, e As DragEventArgs)
        Dim src As TreeNode = TryCast(e.Data.GetData(GetType(TreeNode)), TreeNode)
        Dim target As TreeNode = DropTarget(e)
        ' A drop is refused when there is no node payload, when the target is the dragged node or
        ' one of its descendants (which would create a cycle), or when the target is already its
        ' parent.
        e.Effect = If(src Is Nothing OrElse (target IsNot Nothing AndAlso (IsInside(target, src) OrElse target Is src.Parent)),
                      DragDropEffects.None, DragDropEffects.Move)
    End Sub

    Private Sub OnDragDrop(sender As Object, e As DragEventArgs)
        Dim src As TreeNode = TryCast(e.Data.GetData(GetType(TreeNode)), TreeNode)
        If src Is Nothing Then Return
        Dim target As TreeNode = DropTarget(e)
        Dim srcId As Integer = CInt(src.Tag)
        ' The names come from _rows by Tag for the confirmation text; a missing target reads as
        ' the top level.
        Dim srcName As String = "«" & Convert.ToString(_rows(srcId)("NameAr")) & "»"
        Dim targetName As String = If(target Is Nothing, UiText.T("المستوى الأعلى"),
            "«" & Convert.ToString(_rows(CInt(target.Tag))("NameAr")) & "»")
        If MessageBox.Show(UiText.T("نقل ") & srcName & UiText.T(" بفروعه إلى ") & targetName & UiText.T("؟") & vbCrLf &
                           UiText.T("الرموز لا تتغيّر، والقيود لا تتأثّر."), UiText.T("نقل حساب"),
                           MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Return
        ' A drop on empty space passes Nothing as the new parent; the move, reload and error
        ' handling go through DoMove.
        DoMove(srcId, If(target Is Nothing, CType(Nothing, Integer?), CInt(target.Tag)))
    End Sub

    ''' <summary>
    ''' Creates a flat, auto-sized toolbar button; primary buttons get the accent fill, and a
    ''' tooltip is attached only when tip is not Nothing.
    ''' </summary>
    Private Shared Function Btn(text As String, tip As String, handler As Action,
                                Optional primary As Boolean = False) As Button
        Dim b As New Button() With {.Text = text, .AutoSize = True, .MinimumSize = New Size(80, 30),
                                    .FlatStyle = FlatStyle.Flat, .Margin = New Padding(0, 2, 6, 0)}
        If primary Then
            b.BackColor = ModernTheme.Accent
            b.ForeColor = Color.White
            b.FlatAppearance.BorderSize = 0
        End If
        If tip IsNot Nothing Then
            Dim tt As New ToolTip()
            tt.SetToolTip(b, tip)
        End If
        AddHandler b.Click, Sub() handler()
        Return b
    End Function

    ''' <summary>صندوق/ورقة صغيران مرسومان في الكود: بلا عناصر تصميم خارجية.</summary>
    Private Shared Function Glyph(isGroup As Boolean, active As Boolean) As Bitmap
        ' Draws a 16x16 icon in code. A group is a tab over a filled body, and a leaf is a white
        ' page with three lines; inactive variants use gray.
        Dim bmp As New Bitmap(16, 16)
        Using g As Graphics = Graphics.FromImage(bmp)
            g.SmoothingMode = SmoothingMode.AntiAlias
            If isGroup Then
                Dim fill As Color = If(active, Color.FromArgb(232, 176, 60), Color.FromArgb(190, 190, 190))
                Dim edge As Color = If(active, Color.FromArgb(178, 128, 30), Color.FromArgb(140, 140, 140))
                Using b As New SolidBrush(fill), p As New Pen(edge)
                    g.FillRectangle(b, 1, 3, 6, 3)
                    g.FillRectangle(b, 1, 5, 14, 9)
                    g.DrawRectangle(p, 1, 5, 13, 8)
                End Using
            Else
                Dim ink As Color = If(active, Color.FromArgb(60, 105, 170), Color.FromArgb(150, 150, 150))
                Using b As New SolidBrush(Color.White), p As New Pen(ink)
                    g.FillRectangle(b, 3, 1, 10, 14)
                    g.DrawRectangle(p, 3, 1, 10, 13)
                    g.DrawLine(p, 5, 5, 11, 5)
                    g.DrawLine(p, 5, 8, 11, 8)
                    g.DrawLine(p, 5, 11, 9, 11)
                End Using
            End If
        End Using
        Return bmp
    End Function

    ''' <summary>
    ''' The Win32 message that sets an edit control's cue banner; a wParam of 1 keeps the cue
    ''' visible while the box has focus.
    ''' </summary>
    Private Const EmClientCueBanner As Integer = &H1501
    ''' <summary>نص إرشاد خافت داخل الحقل يزول عند الكتابة.</summary>
    Friend Shared Sub SetCue(box As TextBox, text As String)
        If box.IsHandleCreated Then SendMessage(box.Handle, EmClientCueBanner, New IntPtr(1), text)
    End Sub

    ''' <summary>
    ''' Rebuilds the tree to show only matching accounts and their ancestors, expanded, and reports
    ''' the match count.
    ''' </summary>
    Private Sub ApplyFilter()
        Dim q As String = _search.Text.Trim()
        ' An empty or whitespace-only query restores the full tree, collapsed to the top level.
        If q.Length = 0 Then
            _matches = Nothing
            Rebuild(Nothing)
            CollapseToRoots()
            _status.Text = _table.Rows.Count.ToString("#,0") & UiText.T(" حساباً")
            Return
        End If
        Dim hits As New List(Of DataRow)
        For Each r As DataRow In _table.Rows
            ' A row matches when NameAr, Code or a non-null NameEn contains the query as a
            ' case-insensitive ordinal substring.
            If Convert.ToString(r("NameAr")).IndexOf(q, StringComparison.OrdinalIgnoreCase) >= 0 OrElse
               Convert.ToString(r("Code")).IndexOf(q, StringComparison.OrdinalIgnoreCase) >= 0 OrElse
               (Not IsDBNull(r("NameEn")) AndAlso
                Convert.ToString(r("NameEn")).IndexOf(q, StringComparison.OrdinalIgnoreCase) >= 0) Then
                hits.Add(r)
            End If
        Next
        _matches = New HashSet(Of Integer)(hits.Select(Function(r) Convert.ToInt32(r("ID"))))
        ' Ancestors of every match are shown too, so each match can be reached from its root.
        Dim visible As New HashSet(Of Integer)(_matches)
        For Each r As DataRow In hits
            Dim n As DataRow = r
            ' TryGetValue replaces n with its parent row, adding each ancestor's id. The loop ends
            ' at a row with a null ParentID or at a parent missing from _rows.
            While Not IsDBNull(n("ParentID")) AndAlso _rows.TryGetValue(Convert.ToInt32(n("ParentID")), n)
                visible.Add(Convert.ToInt32(n("AccountID")))
            End While
        Next
        Rebuild(visible)
        ' Everything is expanded so every match is on screen without further clicks.
        _tree.ExpandAll()
        _status.Text = _matches.Count.ToString("#,0") & UiText.T(" مطابقاً")
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        ' Only the timer and the image list are disposed here; the base class disposes the child
        ' controls in Controls.
        If disposing Then
            _searchTimer.Dispose()
            _images.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
