''' <summary>
''' شاشة مقارنة عروض الأسعار الواردة على طلب سعر واحد.
''' مصفوفة الصف = صنف مطلوب، والعمود = مورّد، والخلية = سعر المورّد لذلك الصنف.
''' تُرسى الأصناف يدوياً أو على الأرخص، ثم يُنشأ أمر شراء لكل مورّد رست عليه أصناف.
''' </summary>
Public Class Frm_QuotationComparison
    Inherits Form

    ''' <summary>
    ''' Id of the request for quotation this screen compares; it is fixed at construction and used
    ''' for the header number, every data call and the award.
    ''' </summary>
    Private ReadOnly _rfqId As Integer
    Private ReadOnly _header As New DocumentHeaderPanel()
    Private ReadOnly _grid As New DataGridView()
    Private ReadOnly _summary As New Label()
    ''' <summary>
    ''' The loading, empty and error panels share the grid's host, and ShowState keeps exactly one
    ''' of them, or the grid, visible at a time.
    ''' </summary>
    Private ReadOnly _skeleton As New SkeletonPanel()
    Private ReadOnly _empty As New EmptyStatePanel()
    Private ReadOnly _error As New ErrorStatePanel()

    ''' <summary>
    ''' Holds the first result set of the last successful load, with one row per quotation; each row
    ''' becomes one supplier column whose Tag is its QuotationID.
    ''' </summary>
    Private _quotations As DataTable = Nothing

    ' الترسية المختارة: barcode -> QuotationID.
    Private ReadOnly _awards As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)

    ' أقل سعر لكل صنف — لتمييزه بصرياً في المصفوفة.
    Private ReadOnly _bestPrice As New Dictionary(Of String, Double)(StringComparer.OrdinalIgnoreCase)

    ' الترسية المُعتمدة: مفاتيح barcode|QuotationID لتسطير ما رسا فعلاً.
    Private ReadOnly _committed As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
    ' true حين رست أصناف هذا الطلب وصدرت بها أوامر شراء ← الشاشة للعرض فقط.
    Private _isSettled As Boolean
    ''' <summary>
    ''' The footer buttons and hint label are kept in fields so ApplySettledMode can disable and
    ''' restyle them once a load shows the request is already settled.
    ''' </summary>
    Private _btnAward As Button
    Private _btnAuto As Button
    Private _btnAddSupplier As Button
    Private _hint As Label
    ' قيمة الخلية قبل بدء التعديل، لإعادتها إن رُفض الإدخال.
    Private _editOriginal As Object

    ''' <summary>
    ''' The saved language setting is read first (1 means Arabic, any other value English), because
    ''' BuildUi reads PublicVariables.LanguageID to pick the layout direction.
    ''' </summary>
    Public Sub New(ByVal rfqId As Integer)
        If My.Settings.LanguagID = 1 Then
            PublicVariables.LanguageID = Languages.Arabic
        Else
            PublicVariables.LanguageID = Languages.English
        End If
        _rfqId = rfqId
        BuildUi()
        ' Runs after BuildUi so the right-to-left handling sees the complete control tree.
        ModernRtl.ApplyArabicLogic(Me)

        ' Loading waits for the Load event so the window handle exists; the loader thread only
        ' marshals its result back when IsHandleCreated is true.
        AddHandler Me.Load, Sub(s, e) LoadComparison()
    End Sub

    Private Sub BuildUi()
        Text = UiText.T("مقارنة عروض الأسعار")
        StartPosition = FormStartPosition.CenterScreen
        WindowState = FormWindowState.Maximized
        MinimumSize = New Size(1100, 680)
        BackColor = ModernTheme.Canvas
        ' The same flag drives both RightToLeft and RightToLeftLayout, so text direction and
        ' mirrored layout switch together.
        Dim isArabic As Boolean = (PublicVariables.LanguageID = Languages.Arabic)
        Me.RightToLeft = If(isArabic, RightToLeft.Yes, RightToLeft.No)
        Me.RightToLeftLayout = isArabic

        _header.Dock = DockStyle.Top
        _header.DocumentType = PurchaseDocTypeInfo.Label(PurchaseDocType.Rfq)
        _header.DocumentNumber = PurchaseDocTypeInfo.FormatNumber(PurchaseDocType.Rfq, _rfqId)

        _grid.Dock = DockStyle.Fill
        _grid.AllowUserToAddRows = False
        _grid.AllowUserToDeleteRows = False
        _grid.MultiSelect = False
        _grid.RowHeadersVisible = False
        _grid.SelectionMode = DataGridViewSelectionMode.CellSelect
        ' In Fill mode the supplier columns share the spare width by FillWeight, while the item
        ' and quantity columns opt out with fixed widths.
        _grid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        ' تعديل السعر مباشرةً داخل الخلية (F2 أو الكتابة المباشرة).
        ' صفوف الإجماليات محمية للقراءة فقط.
        _grid.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
        ModernSkin.SkinGrid(_grid)
        _grid.RowTemplate.Height = 38
        AddHandler _grid.CellPainting, AddressOf OnCellPainting
        AddHandler _grid.CellDoubleClick, AddressOf OnCellAward
        AddHandler _grid.CellEndEdit, AddressOf OnPriceEdited
        ' Captures the cell's value before editing so OnPriceEdited can put it back when the typed
        ' text is not a valid non-negative number.
        AddHandler _grid.CellBeginEdit, Sub(s, e) _editOriginal = _grid.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
        ' Grid formatting and parsing errors are swallowed instead of thrown; input checking is
        ' left to OnPriceEdited.
        AddHandler _grid.DataError, Sub(s, e) e.ThrowException = False

        _hint = New Label() With {
            .Dock = DockStyle.Top, .Height = 30,
            .Text = UiText.T("اكتب السعر في الخلية مباشرةً  •  انقر نقرتين على السعر لترسية الصنف على ذلك المورّد  •  ★ الأرخص   ✓ المُرسى"),
            .Font = ModernTheme.CaptionFont, .ForeColor = ModernTheme.TextSecondary,
            .TextAlign = ContentAlignment.MiddleCenter, .BackColor = ModernTheme.SurfaceAlt}

        ' The grid is added before the hint so the top-docked hint takes its strip first and the
        ' fill-docked grid takes the rest.
        Dim gridHost As New Panel() With {.Dock = DockStyle.Fill, .Padding = New Padding(16), .BackColor = ModernTheme.Canvas}
        gridHost.Controls.Add(_grid)
        gridHost.Controls.Add(_hint)

        ' The state panels start hidden in the same host as the grid, so ShowState can lay one
        ' over the grid with BringToFront.
        For Each stateCtrl As Control In {_skeleton, _empty, _error}
            stateCtrl.Visible = False
            gridHost.Controls.Add(stateCtrl)
        Next
        _skeleton.Rows = 6
        _empty.Glyph = "✉"
        _empty.Title = UiText.T("لا توجد عروض على هذا الطلب")
        _empty.Description = UiText.T("أضف عروض الموردين أولاً — كل عرض مستند مستقلّ بأسعاره ومدّة تسليمه.")
        ' Retry reruns the whole load, including the background fetch.
        AddHandler _error.RetryClicked, Sub(s, e) LoadComparison()

        Dim footer As New Panel() With {.Dock = DockStyle.Bottom, .Height = 76, .BackColor = ModernTheme.Surface}
        Dim btnAward As New Button() With {
            .Text = UiText.T("ترسية وإنشاء أوامر الشراء"), .Size = New Size(240, 44), .Location = New Point(20, 16),
            .FlatStyle = FlatStyle.Flat, .BackColor = ModernTheme.Success, .ForeColor = Color.White,
            .Font = ModernTheme.GetFont(10.5F, FontStyle.Bold), .Cursor = Cursors.Hand}
        btnAward.FlatAppearance.BorderSize = 0
        ' VB's relaxed delegate conversion lets the parameterless PerformAward, AddSupplierColumn
        ' and AwardCheapest handle Click events directly.
        AddHandler btnAward.Click, AddressOf PerformAward
        Dim btnAddSupplier As New Button() With {
            .Text = UiText.T("➕ إضافة مورّد"), .Size = New Size(150, 44), .Location = New Point(270, 16),
            .FlatStyle = FlatStyle.Flat, .BackColor = ModernTheme.Surface, .ForeColor = ModernTheme.Accent,
            .Font = ModernTheme.GetFont(10.0F, FontStyle.Bold), .Cursor = Cursors.Hand}
        btnAddSupplier.FlatAppearance.BorderColor = ModernTheme.Accent
        AddHandler btnAddSupplier.Click, AddressOf AddSupplierColumn
        Dim btnAuto As New Button() With {
            .Text = UiText.T("ترسية الأرخص تلقائياً"), .Size = New Size(190, 44), .Location = New Point(430, 16),
            .FlatStyle = FlatStyle.Flat, .BackColor = ModernTheme.Surface, .ForeColor = ModernTheme.Info,
            .Font = ModernTheme.BodyFont, .Cursor = Cursors.Hand}
        btnAuto.FlatAppearance.BorderColor = ModernTheme.BorderStrong
        AddHandler btnAuto.Click, AddressOf AwardCheapest
        _summary.Location = New Point(640, 16) : _summary.Size = New Size(360, 44)
        _summary.Font = ModernTheme.BodyFont : _summary.ForeColor = ModernTheme.TextSecondary
        _summary.TextAlign = ContentAlignment.MiddleRight
        ' Keeping references lets ApplySettledMode reach the buttons after BuildUi returns.
        _btnAward = btnAward : _btnAuto = btnAuto : _btnAddSupplier = btnAddSupplier
        footer.Controls.AddRange(New Control() {btnAward, btnAddSupplier, btnAuto, _summary})

        Controls.Add(gridHost)
        Controls.Add(footer)
        Controls.Add(_header)
        ' The exit callback returns Nothing when the request is settled or nothing is selected;
        ' otherwise it returns a warning that names the pending count. For example, three unsaved
        ' selections give a message that mentions 3.
        ScreenChrome.AddExitButton(Me, Function() If(_isSettled OrElse _awards.Count <= 0, Nothing,
            UiText.T("اخترت ") & _awards.Count & UiText.T(" ترسية لم تُعتمد بعد. الخروج يتجاهلها — متابعة؟")))
    End Sub

    ''' <summary>
    ''' تحميل المصفوفة في خيط خلفي: نتيجة Comparison (العروض/الأسعار/الأصناف،
    ''' ثم ما رسا فعلاً إن وُجد في مجموعة رابعة).
    ''' </summary>
    Private Sub LoadComparison()
        ' The skeleton shows before the thread starts, so the user sees loading right away.
        ShowState(_skeleton)
        ' Copied into a local so the worker lambda captures a plain value rather than reading the
        ' form's field from another thread.
        Dim rfqId As Integer = _rfqId
        Dim loader As New Threading.Thread(Sub()
                                               Dim data As DataSet = Nothing
                                               Dim failure As String = Nothing
                                               Try
                                                   ' The data call runs off the UI thread; any
                                                   ' exception is reduced to its message and handed to
                                                   ' OnLoaded, so it does not escape.
                                                   data = (New DA_POS.DA_PurchaseDocument).Comparison(rfqId)
                                               Catch ex As Exception
                                                   failure = ex.Message
                                               End Try
                                               Try
                                                   ' If the form was closed or disposed meanwhile, the
                                                   ' result is dropped. Invoke blocks the worker until
                                                   ' OnLoaded has run on the UI thread.
                                                   If IsHandleCreated AndAlso Not IsDisposed Then
                                                       Me.Invoke(New Action(Sub() OnLoaded(data, failure)))
                                                   End If
                                               Catch dispatchEx As Exception
                                                   Try
                                                       PublicFunctions.Log_Error("Frm_QuotationComparison", "LoadComparison", dispatchEx.ToString())
                                                   Catch
                                                   End Try
                                                   Try
                                                       Dim msg As String = dispatchEx.Message
                                                       Me.Invoke(New Action(Sub() ShowLoadFailure(msg)))
                                                   Catch
                                                   End Try
                                               End Try
                                           End Sub)
        ' A background thread does not keep the application alive if the window closes during a
        ' load.
        loader.IsBackground = True
        loader.Start()
    End Sub

    Private Sub OnLoaded(ByVal data As DataSet, ByVal failure As String)
        Try
            If failure IsNot Nothing Then
                ShowState(_error)
                _error.ShowError(UiText.T("تعذّر تحميل عروض الأسعار."), failure, Text)
                Return
            End If
            ' At least three result sets are required: quotations, prices and items, in that
            ' order. A fourth set with committed awards is optional.
            If data Is Nothing OrElse data.Tables.Count < 3 Then
                ShowState(_error)
                _error.ShowError(UiText.T("بيانات المقارنة غير مكتملة."), UiText.T("عدد مجموعات النتائج = ") & If(data Is Nothing, "0", data.Tables.Count.ToString()), Text)
                Return
            End If
            _quotations = data.Tables(0)
            ' With no quotations the grid is not rebuilt; the empty panel points the user to the
            ' Add Supplier button instead.
            If _quotations.Rows.Count = 0 Then
                _empty.Title = UiText.T("لا توجد عروض على هذا الطلب بعد")
                _empty.Description = UiText.T("اضغط «إضافة مورّد» أسفل الشاشة، ثم أدخل أسعاره في العمود الذي سيظهر.")
                ShowState(_empty)
                Return
            End If
            ' ما رسا فعلاً وصدرت به أوامر شراء (المجموعة الرابعة إن وُجدت).
            ReadCommittedAwards(If(data.Tables.Count > 3, data.Tables(3), Nothing))
            BuildMatrix(_quotations, data.Tables(1), data.Tables(2))
            ApplySettledMode()
            ShowState(Nothing)
            UpdateSummary()
        Catch ex As Exception
            PublicFunctions.Log_Error(Text, "OnLoaded", ex.ToString())
            ShowLoadFailure(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' يعبّئ الترسيات التي رست فعلاً من جدول أوامر الشراء الصادرة: كل صفّ
    ''' يعين (صنفاً، عرض سعرٍ فائز). طلب رسا أيّ من أصنافه أصبح للعرض فقط.
    ''' </summary>
    Private Sub ReadCommittedAwards(ByVal awards As DataTable)
        ' Both fields are reset on every load so a reload never keeps stale keys. One valid row is
        ' enough to mark the request settled.
        _committed.Clear()
        _isSettled = False
        If awards Is Nothing Then Return
        For Each row As DataRow In awards.Rows
            ' Rows missing either value are skipped and do not count toward settling.
            If IsDBNull(row("ProductBarcode")) OrElse IsDBNull(row("QuotationID")) Then Continue For
            Dim barcode As String = Convert.ToString(row("ProductBarcode"))
            Dim quotationId As Integer = Convert.ToInt32(row("QuotationID"))
            ' For example, barcode A1 with quotation 7 is stored as the key "A1|7".
            _committed.Add(CommitKey(barcode, quotationId))
            _isSettled = True
        Next
    End Sub

    ''' <summary>
    ''' EffectiveAwards splits this key at the last pipe, so a barcode that itself contains a pipe
    ''' still round-trips; the numeric id never contains one.
    ''' </summary>
    Private Shared Function CommitKey(ByVal barcode As String, ByVal quotationId As Integer) As String
        Return barcode & "|" & quotationId.ToString()
    End Function

    ''' <summary>
    ''' شاشة للعرض فقط حين رست أصناف هذا الطلب: تُقفل التعديلات والترسية
    ''' وإضافة المورّدين.
    ''' </summary>
    Private Sub ApplySettledMode()
        ' In settled mode the whole grid is read-only, and the action buttons are disabled and
        ' greyed.
        _grid.ReadOnly = _isSettled
        For Each btn As Button In {_btnAward, _btnAuto, _btnAddSupplier}
            ' Skips any button field that has not been assigned.
            If btn Is Nothing Then Continue For
            btn.Enabled = Not _isSettled
            If _isSettled Then btn.ForeColor = ModernTheme.TextSecondary
        Next
        If _isSettled Then
            _btnAward.BackColor = ModernTheme.SurfaceAlt
            _hint.Text = UiText.T("هذا الطلب رست أصنافه وصدرت به أوامر شراء — للعرض فقط  •  ✓ العرض الذي رسا عليه الصنف")
            _hint.ForeColor = ModernTheme.Warning
        End If
    End Sub

    Private Sub ShowLoadFailure(ByVal message As String)
        Try
            ShowState(_error)
            _error.ShowError(UiText.T("تعذّر عرض المقارنة."), message, Text)
        Catch
            ' آخر شبكة أمان: لا يبقى مؤشّر التحميل مرئياً.
            _skeleton.Visible = False
        End Try
    End Sub

    ''' <summary>
    ''' Passing Nothing shows the grid; passing a panel hides the grid and raises that panel above
    ''' it. The hint label is not touched here.
    ''' </summary>
    Private Sub ShowState(ByVal panel As Control)
        _skeleton.Visible = (panel Is _skeleton)
        _empty.Visible = (panel Is _empty)
        _error.Visible = (panel Is _error)
        _grid.Visible = (panel Is Nothing)
        If panel IsNot Nothing Then panel.BringToFront()
    End Sub


    ''' <summary>يبني الأعمدة/الصفوف ويملأ المصفوفة بأسعار المورّدين.</summary>
    Private Sub BuildMatrix(ByVal quotations As DataTable, ByVal prices As DataTable, ByVal items As DataTable)
        ' Every rebuild clears the columns, rows, cheapest prices and pending selections.
        ' Reloading after adding a supplier or a failed price save therefore discards unsaved
        ' award choices.
        _grid.Columns.Clear() : _grid.Rows.Clear()
        _bestPrice.Clear() : _awards.Clear()

        ' عمودا الصنف والكمية.
        Dim colItem As New DataGridViewTextBoxColumn() With {
            .Name = "Col_Item", .HeaderText = UiText.T("الصنف"), .AutoSizeMode = DataGridViewAutoSizeColumnMode.None,
            .Width = 300, .Frozen = True, .ReadOnly = True}
        colItem.DefaultCellStyle.Font = ModernTheme.BodyBoldFont
        _grid.Columns.Add(colItem)
        Dim colQty As New DataGridViewTextBoxColumn() With {
            .Name = "Col_Qty", .HeaderText = UiText.T("الكمية"), .AutoSizeMode = DataGridViewAutoSizeColumnMode.None,
            .Width = 90, .Frozen = True, .ReadOnly = True}
        colQty.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        _grid.Columns.Add(colQty)

        ' عمود لكل مورّد — العمود يحمل QuotationID في Tag.
        For Each q As DataRow In quotations.Rows
            Dim qid As Integer = Convert.ToInt32(q("QuotationID"))
            Dim col As New DataGridViewTextBoxColumn()
            col.Name = "Q_" & qid.ToString()
            col.HeaderText = Convert.ToString(q("SupplierName"))
            col.Tag = qid
            col.FillWeight = 16
            col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            _grid.Columns.Add(col)
        Next

        ' صفوف الأصناف + حساب أقل سعر لكل صنف.
        For Each it As DataRow In items.Rows
            Dim barcode As String = Convert.ToString(it("ProductBarcode"))
            Dim ri As Integer = _grid.Rows.Add()
            _grid.Rows(ri).Tag = barcode
            _grid.Rows(ri).Cells("Col_Item").Value = Convert.ToString(it("ProductName"))
            ' The "0.##" format drops needless decimals: 10 shows as "10" and 12.5 as "12.5".
            _grid.Rows(ri).Cells("Col_Qty").Value = SafeNum(it("RequiredQty")).ToString("0.##")

            ' Only positive prices compete. For prices 0, 12.50 and 11.00 the cheapest is 11; if
            ' every price is missing or zero, no entry is stored and no cell gets a star.
            Dim bestPrice As Double = Double.MaxValue
            For Each q As DataRow In quotations.Rows
                Dim qid As Integer = Convert.ToInt32(q("QuotationID"))
                ' The filter is a DataTable expression, so single quotes in a barcode are doubled
                ' to keep the literal intact. Only the first matching row is used.
                Dim found As DataRow() = prices.Select("ProductBarcode = '" & barcode.Replace("'", "''") & "' AND QuotationID = " & qid.ToString())
                ' A missing row or a null price shows a dash, which TryReadPrice and OnCellAward
                ' treat as no price.
                If found.Length = 0 OrElse IsDBNull(found(0)("UnitPrice")) Then
                    _grid.Rows(ri).Cells("Q_" & qid.ToString()).Value = "—"
                Else
                    Dim p As Double = SafeNum(found(0)("UnitPrice"))
                    _grid.Rows(ri).Cells("Q_" & qid.ToString()).Value = PriceText(p)
                    If p > 0 AndAlso p < bestPrice Then bestPrice = p
                End If
            Next
            If bestPrice < Double.MaxValue Then _bestPrice(barcode) = bestPrice
        Next

        ' صفوف الإجماليات/التسليم/الدفع.
        AddFooterRow(quotations, UiText.T("الإجمالي"), "TOTAL", Function(q) PriceText(SafeNum(q("TotalValue"))))
        AddFooterRow(quotations, UiText.T("مدّة التسليم"), "DELIVERY",
                     Function(q) If(IsDBNull(q("DeliveryDays")), "—", Convert.ToInt32(q("DeliveryDays")).ToString() & UiText.T(" يوم")))
        AddFooterRow(quotations, UiText.T("شروط الدفع"), "TERMS",
                     Function(q) If(IsDBNull(q("PaymentTerms")), "—", Convert.ToString(q("PaymentTerms"))))
    End Sub

    Private Sub AddFooterRow(ByVal quotations As DataTable, ByVal caption As String, ByVal tag As String,
                             ByVal selector As Func(Of DataRow, String))
        ' Summary rows leave the quantity cell empty and carry a fixed tag instead of a barcode.
        Dim ri As Integer = _grid.Rows.Add()
        _grid.Rows(ri).Tag = tag
        _grid.Rows(ri).Cells("Col_Item").Value = caption
        _grid.Rows(ri).DefaultCellStyle.BackColor = ModernTheme.SurfaceAlt
        _grid.Rows(ri).DefaultCellStyle.Font = ModernTheme.BodyBoldFont
        _grid.Rows(ri).ReadOnly = True
        For Each q As DataRow In quotations.Rows
            Dim qid As Integer = Convert.ToInt32(q("QuotationID"))
            _grid.Rows(ri).Cells("Q_" & qid.ToString()).Value = selector(q)
        Next
    End Sub

    ''' <summary>تلوين الخلايا: ★ للأرخص و✓ للمُرسى عليه.</summary>
    Private Sub OnCellPainting(ByVal sender As Object, ByVal e As DataGridViewCellPaintingEventArgs)
        ' The header row, the item and quantity columns, and the summary rows all fall through to
        ' default painting.
        If e.RowIndex < 0 OrElse e.ColumnIndex < 2 Then Return
        Dim row As DataGridViewRow = _grid.Rows(e.RowIndex)
        Dim rowType As String = TryCast(row.Tag, String)
        If String.IsNullOrEmpty(rowType) Then Return
        If rowType = "TOTAL" OrElse rowType = "DELIVERY" OrElse rowType = "TERMS" Then Return
        Dim col As DataGridViewColumn = _grid.Columns(e.ColumnIndex)
        If col.Tag Is Nothing Then Return
        Dim qid As Integer = Convert.ToInt32(col.Tag)

        Dim cellText As String = Convert.ToString(e.FormattedValue)
        ' المُرسى عليه (المختار الآن أو المُعتمد سابقاً) يُميَّز بتعبئة أقوى وإطار.
        Dim committed As Boolean = (_awards.ContainsKey(rowType) AndAlso _awards(rowType) = qid) _
            OrElse _committed.Contains(CommitKey(rowType, qid))
        Dim isBest As Boolean = False
        Dim price As Double
        ' The cell text is parsed back and compared within 0.0001. For example, a cheapest price
        ' of 11 matches the text "11.00", and two suppliers tied at the cheapest both get a star.
        If _bestPrice.ContainsKey(rowType) AndAlso TryReadPrice(cellText, price) Then isBest = Math.Abs(price - _bestPrice(rowType)) < 0.0001
        ' Cells that are neither cheapest nor awarded keep default painting.
        If Not isBest AndAlso Not committed Then Return

        ' The default background is painted first, then a tint on top: a 28% mix for awarded cells
        ' and 10% for cheapest.
        e.PaintBackground(e.CellBounds, True)
        Dim fillColor As Color = If(committed, ModernTheme.Mix(ModernTheme.Surface, ModernTheme.Success, 0.28F),
                                    ModernTheme.Mix(ModernTheme.Surface, ModernTheme.Success, 0.1F))
        Using tf As New SolidBrush(fillColor)
            e.Graphics.FillRectangle(tf, e.CellBounds)
        End Using
        If committed Then
            Using borderPen As New Pen(ModernTheme.Success, 2.0F)
                ' Inset by one pixel and shrunk by three so the 2-pixel pen stays inside the cell.
                e.Graphics.DrawRectangle(borderPen, e.CellBounds.X + 1, e.CellBounds.Y + 1, e.CellBounds.Width - 3, e.CellBounds.Height - 3)
            End Using
        End If

        ' ✓ للمُرسى، وإلا ★ للأرخص.
        Dim markedText As String = cellText
        ' The check mark takes precedence; the star only appears on a cheapest cell that is not
        ' awarded.
        If committed Then markedText = "✓ " & cellText
        If Not committed AndAlso isBest Then markedText = "★ " & cellText
        Using f As Font = If(committed, ModernTheme.BodyBoldFont, ModernTheme.BodyFont)
            Using txt As New SolidBrush(ModernTheme.Shade(ModernTheme.Success, 0.25F))
                Using sf As New StringFormat()
                    sf.Alignment = StringAlignment.Center
                    sf.LineAlignment = StringAlignment.Center
                    e.Graphics.DrawString(markedText, f, txt, e.CellBounds, sf)
                End Using
            End Using
        End Using
        ' Marking the event handled stops the grid from drawing the cell content a second time
        ' over the custom text.
        e.Handled = True
    End Sub

    ' ترسية يدوية بالنقر على خلية سعر المورّد.
    Private Sub OnCellAward(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        If e.RowIndex < 0 OrElse e.ColumnIndex < 2 Then Return
        ' The grid is already read-only here, but double-click still fires, so settled requests
        ' are blocked explicitly.
        If _isSettled Then
            Toast.Warn(Me, UiText.T("رست أصناف هذا الطلب وصدرت بها أوامر شراء — لا تُغيَّر من هنا."))
            Return
        End If
        Dim rowType As String = TryCast(_grid.Rows(e.RowIndex).Tag, String)
        If String.IsNullOrEmpty(rowType) Then Return
        If rowType = "TOTAL" OrElse rowType = "DELIVERY" OrElse rowType = "TERMS" Then Return
        Dim col As DataGridViewColumn = _grid.Columns(e.ColumnIndex)
        If col.Tag Is Nothing Then Return
        Dim cellText As String = Convert.ToString(_grid.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)
        ' A dash or blank cell means the supplier gave no price, so it cannot be awarded.
        If cellText = "—" OrElse String.IsNullOrWhiteSpace(cellText) Then
            Toast.Warn(Me, UiText.T("هذا المورّد لم يسعّر هذا الصنف.")) : Return
        End If
        Dim qid As Integer = Convert.ToInt32(col.Tag)
        ' Double-clicking the awarded supplier again clears the award; clicking a different
        ' supplier replaces it. Each barcode therefore maps to at most one quotation.
        If _awards.ContainsKey(rowType) AndAlso _awards(rowType) = qid Then
            _awards.Remove(rowType)
        Else
            _awards(rowType) = qid
        End If
        ' Repainting the row updates the check marks right away.
        _grid.InvalidateRow(e.RowIndex)
        UpdateSummary()
    End Sub

    ''' <summary>
    ''' المستخدم يُدخل (ويعدّل) السعر مباشرةً في الخلية. يُحفظ في الحال عبر
    ''' SetQuotationPrice، ثم يُعاد حساب الأرخص (لتحديث ★/✓) والإجماليات
    ''' والملخص.
    ''' </summary>
    Private Sub OnPriceEdited(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        ' The same row and column filters as the painter ensure only item price cells are saved.
        If e.RowIndex < 0 OrElse e.ColumnIndex < 2 Then Return
        Dim barcode As String = TryCast(_grid.Rows(e.RowIndex).Tag, String)
        If String.IsNullOrEmpty(barcode) Then Return
        If barcode = "TOTAL" OrElse barcode = "DELIVERY" OrElse barcode = "TERMS" Then Return
        Dim col As DataGridViewColumn = _grid.Columns(e.ColumnIndex)
        If col.Tag Is Nothing Then Return
        Dim cellText As String = Convert.ToString(_grid.Rows(e.RowIndex).Cells(e.ColumnIndex).Value).Trim()
        Dim price As Double
        ' A cleared cell just shows the dash again and returns without calling SetQuotationPrice.
        If cellText.Length = 0 OrElse cellText = "—" Then
            _grid.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = "—"
            Return
        End If
        ' Unparseable or negative input restores the value captured at edit start. Zero is
        ' accepted and saved but never counts as cheapest.
        If Not TryReadPrice(cellText, price) OrElse price < 0 Then
            Toast.Warn(Me, UiText.T("أدخل سعراً رقمياً موجباً."))
            _grid.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = If(_editOriginal Is Nothing, CObj("—"), _editOriginal)
            Return
        End If
        Try
            Dim da As New DA_POS.DA_PurchaseDocument()
            ' Each edit is saved at once; the column Tag supplies the QuotationID.
            da.SetQuotationPrice(Convert.ToInt32(col.Tag), barcode, price)
            ' The saved price is reformatted, so typing 12.5 shows "12.50".
            _grid.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = PriceText(price)
            ' السعر تغيّر: أعد احتساب الأرخص والإجمالي.
            RecalculateBest(e.RowIndex, barcode)
            RefreshTotalsRow()
            UpdateSummary()
        Catch ex As Exception
            PublicFunctions.Log_Error(Text, "OnPriceEdited", ex)
            MessageBox.Show(ex.Message, UiText.T("تعذّر حفظ السعر"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' أعِد تحميل المصفوفة لتعكس حالة القاعدة الصحيحة.
            LoadComparison()
        End Try
    End Sub

    ''' <summary>يعيد احتساب _bestPrice لصنف بعد تعديل سعر أحد عروضه، ويحدّث العرض.</summary>
    Private Sub RecalculateBest(ByVal rowIndex As Integer, ByVal barcode As String)
        ' Applies the same positive-minimum rule as BuildMatrix, but only across this row's
        ' supplier columns. If no positive price is left, the entry is removed and the star
        ' disappears.
        Dim best As Double = Double.MaxValue
        For Each col As DataGridViewColumn In _grid.Columns
            If col.Tag Is Nothing Then Continue For
            Dim price As Double
            If TryReadPrice(_grid.Rows(rowIndex).Cells(col.Index).Value, price) Then
                If price > 0 AndAlso price < best Then best = price
            End If
        Next
        If best < Double.MaxValue Then
            _bestPrice(barcode) = best
        ElseIf _bestPrice.ContainsKey(barcode) Then
            _bestPrice.Remove(barcode)
        End If
        _grid.InvalidateRow(rowIndex)
    End Sub

    ''' <summary>يعيد احتساب صف الإجماليات بعد تعديل سعر داخل المصفوفة.</summary>
    Private Sub RefreshTotalsRow()
        Dim totalRow As DataGridViewRow = Nothing
        For Each r As DataGridViewRow In _grid.Rows
            ' The TOTAL row is found by its tag with a case-sensitive match.
            If String.Equals(TryCast(r.Tag, String), "TOTAL", StringComparison.Ordinal) Then totalRow = r : Exit For
        Next
        If totalRow Is Nothing Then Return
        ' Each supplier's total is the sum of quantity times price over item rows, and unpriced
        ' cells add nothing. For example, 10 at 2.50 plus 4 at a dash gives 25.00.
        For Each col As DataGridViewColumn In _grid.Columns
            If col.Tag Is Nothing Then Continue For
            Dim total As Double = 0
            For Each r As DataGridViewRow In _grid.Rows
                Dim rowType As String = TryCast(r.Tag, String)
                If String.IsNullOrEmpty(rowType) Then Continue For
                If rowType <> "TOTAL" AndAlso rowType <> "DELIVERY" AndAlso rowType <> "TERMS" Then
                    ' The quantity is read back from its formatted cell text.
                    Dim qty As Double = SafeNum(r.Cells("Col_Qty").Value)
                    Dim p As Double
                    If TryReadPrice(r.Cells(col.Index).Value, p) Then total += qty * p
                End If
            Next
            totalRow.Cells(col.Index).Value = PriceText(total)
        Next
    End Sub

    ''' <summary>
    ''' إضافة مورّد إلى المقارنة: يُنشأ له عرض (EnsureQuotation) فيظهر
    ''' عموداً جديداً في المصفوفة.
    ''' </summary>
    Private Sub AddSupplierColumn()
        Try
            Using pick As New Frm_SupplierPicker()
                ' Cancelling the picker or returning a non-positive supplier id does nothing.
                If pick.ShowDialog(Me) <> DialogResult.OK Then Return
                If pick.SelectedSupplierID <= 0 Then Return

                ' ننشئ عرضاً للمورّد ليظهر عموداً جديداً في المصفوفة.
                Dim doc As New DA_POS.DA_PurchaseDocument()
                ' A non-positive QuotationID counts as failure. On success the reload that follows
                ' adds the new column but discards any pending selections.
                Dim quotId As Integer = doc.EnsureQuotation(_rfqId, pick.SelectedSupplierID, AppSession.UserID)
                If quotId <= 0 Then
                    Toast.Error(Me, UiText.T("تعذّر إنشاء عرض لهذا المورّد."))
                    Return
                End If
                Toast.Success(Me, UiText.T("أُضيف عمود ") & pick.SelectedSupplierName & UiText.T(" — أدخل أسعاره الآن"))
                ' أعِد تحميل المصفوفة ليظهر العمود الجديد.
                LoadComparison()
            End Using
        Catch ex As Exception
            PublicFunctions.Log_Error(Text, "AddSupplierColumn", ex)
            MessageBox.Show(ex.Message, UiText.T("تعذّرت الإضافة"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>ترسية تلقائية: لكل صنف المورّد ذو أقل سعر.</summary>
    Private Sub AwardCheapest()
        ' Earlier manual selections are dropped first. Each item with a cheapest price goes to the
        ' first supplier column, in column order, whose price matches it; ties go to the leftmost
        ' column.
        _awards.Clear()
        For Each r As DataGridViewRow In _grid.Rows
            Dim rowType As String = TryCast(r.Tag, String)
            If String.IsNullOrEmpty(rowType) Then Continue For
            If rowType <> "TOTAL" AndAlso rowType <> "DELIVERY" AndAlso rowType <> "TERMS" Then
                ' Items without any positive price stay unawarded and are not counted in the
                ' toast.
                If Not _bestPrice.ContainsKey(rowType) Then Continue For
                For Each col As DataGridViewColumn In _grid.Columns
                    If col.Tag Is Nothing Then Continue For
                    Dim cellText As String = Convert.ToString(r.Cells(col.Index).Value)
                    Dim p As Double
                    If TryReadPrice(cellText, p) AndAlso Math.Abs(p - _bestPrice(rowType)) < 0.0001 Then
                        _awards(rowType) = Convert.ToInt32(col.Tag)
                        Exit For
                    End If
                Next
            End If
        Next
        ' The whole grid is repainted because many rows may have changed.
        _grid.Invalidate()
        UpdateSummary()
        Toast.Info(Me, UiText.T("تمّت ترسية ") & _awards.Count.ToString() & UiText.T(" صنفاً على الأرخص سعراً."))
    End Sub

    ''' <summary>
    ''' The summary counts distinct awarded items and suppliers and adds quantity times the winning
    ''' price for each. For example, A (qty 10 at 2.50) and B (qty 4 at 3.00), both on quotation 7,
    ''' give 2 items, 1 supplier and 37.00.
    ''' </summary>
    Private Sub UpdateSummary()
        Dim totalValue As Double = 0
        Dim orderedSuppliers As New HashSet(Of Integer)
        Dim awardedItems As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        For Each awardEntry As KeyValuePair(Of String, Integer) In EffectiveAwards()
            orderedSuppliers.Add(awardEntry.Value)
            awardedItems.Add(awardEntry.Key)
            ' قيمة الترسية = كمية كل صنف مُرسى × سعر المورّد الفائز عليه.
            For Each r As DataGridViewRow In _grid.Rows
                If Not String.Equals(TryCast(r.Tag, String), awardEntry.Key, StringComparison.OrdinalIgnoreCase) Then Continue For
                Dim qty As Double = SafeNum(r.Cells("Col_Qty").Value)
                For Each col As DataGridViewColumn In _grid.Columns
                    If col.Tag Is Nothing OrElse Convert.ToInt32(col.Tag) <> awardEntry.Value Then Continue For
                    Dim price As Double
                    If TryReadPrice(r.Cells(col.Index).Value, price) Then totalValue += qty * price
                Next
            Next
        Next
        ' The denominator counts item rows only, skipping the three summary rows.
        Dim itemCount As Integer = 0
        For Each r As DataGridViewRow In _grid.Rows
            Dim rowType As String = TryCast(r.Tag, String)
            If String.IsNullOrEmpty(rowType) Then Continue For
            If rowType <> "TOTAL" AndAlso rowType <> "DELIVERY" AndAlso rowType <> "TERMS" Then itemCount += 1
        Next
        _summary.Text = UiText.T("رست ") & awardedItems.Count.ToString() & UiText.T(" من ") & itemCount.ToString() _
                      & UiText.T(" صنفاً  •  على ") & orderedSuppliers.Count.ToString() & UiText.T(" مورّد  •  بقيمة ") & totalValue.ToString("N2")
        ' The header shows the same award value as the footer summary.
        _header.AmountLabel = UiText.T("قيمة الترسية")
        _header.AmountText = totalValue.ToString("N2")
    End Sub

    ''' <summary>
    ''' الترسيات الفعّالة للمعاينة: التحديد الحالي ما لم يكن الطلب قد رسا،
    ''' وإلا ما رسا فعلاً.
    ''' </summary>
    Private Function EffectiveAwards() As IEnumerable(Of KeyValuePair(Of String, Integer))
        Dim result As New List(Of KeyValuePair(Of String, Integer))()
        ' For an unsettled request this returns a copy of the pending selections.
        If Not _isSettled Then
            For Each awardEntry As KeyValuePair(Of String, Integer) In _awards
                result.Add(awardEntry)
            Next
            Return result
        End If
        ' For a settled request each committed key is split at its last pipe. Keys with no barcode
        ' part or a non-integer id are skipped.
        For Each key As String In _committed
            Dim pipeAt As Integer = key.LastIndexOf("|"c)
            If pipeAt <= 0 Then Continue For
            Dim quotationId As Integer
            If Not Integer.TryParse(key.Substring(pipeAt + 1), quotationId) Then Continue For
            result.Add(New KeyValuePair(Of String, Integer)(key.Substring(0, pipeAt), quotationId))
        Next
        Return result
    End Function

    ''' <summary>
    ''' إصدار أوامر الشراء: يُستدعى Award الذي ينشئ أمر شراء لكل مورّد رست
    ''' عليه أصناف، وتُقفل العروض غير الفائزة.
    ''' </summary>
    Private Sub PerformAward()
        ' A settled request is refused here as well, in addition to the disabled button.
        If _isSettled Then
            Toast.Warn(Me, UiText.T("هذا الطلب رست أصنافه بالفعل — إعادة الترسية تُنشئ أوامر شراء مكرّرة."))
            Return
        End If
        If _awards.Count = 0 Then
            Toast.Warn(Me, UiText.T("أرسِ صنفاً واحداً على الأقل — انقر على السعر الذي تختاره."))
            Return
        End If
        ' One order per distinct quotation: awards {A:7, B:7, C:9} give 2 orders.
        Dim orderCount As Integer = New HashSet(Of Integer)(_awards.Values).Count
        If MessageBox.Show(UiText.T("سيُنشأ أمر شراء لكل مورّد رست عليه أصناف (") _
                & orderCount.ToString() & UiText.T(" أمر).") & vbCrLf & vbCrLf _
                & UiText.T("وتُقفل العروض غير الفائزة كمرفوضة.") & vbCrLf & vbCrLf _
                & UiText.T("هل تريد المتابعة؟"), UiText.T("تأكيد الترسية"),
                MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Return
        Try
            ' Each row holds the barcode then the QuotationID, matching the column order
            ' CreateAwardTable defines.
            Dim awardTable As DataTable = DA_POS.DA_PurchaseDocument.CreateAwardTable()
            For Each entry As KeyValuePair(Of String, Integer) In _awards
                awardTable.Rows.Add(entry.Key, entry.Value)
            Next
            Dim doc As New DA_POS.DA_PurchaseDocument()
            ' Award returns the created orders; each PoID is formatted as a purchase-order number,
            ' and a null result gives an empty list in the message.
            Dim orders As DataTable = doc.Award(_rfqId, AppSession.UserID, awardTable)
            Dim numbers As New List(Of String)()
            If orders IsNot Nothing Then
                For Each row As DataRow In orders.Rows
                    numbers.Add(PurchaseDocTypeInfo.FormatNumber(PurchaseDocType.PurchaseOrder,
                                                                 Convert.ToInt32(row("PoID"))))
                Next
            End If
            ' رسالة ثابتة تسرد أرقام أوامر الشراء المُنشأة.
            MessageBox.Show(UiText.T("تمّت الترسية وأُنشئت أوامر الشراء:") & vbCrLf & vbCrLf _
                            & String.Join(vbCrLf, numbers.ToArray()), UiText.T("تمّت الترسية"),
                            MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' An OK result tells the caller that orders were issued; the request is now settled, so
            ' closing does not ask about awards that were just issued.
            _isSettled = True
            DialogResult = DialogResult.OK
            Close()
        Catch ex As Exception
            ' On failure the form stays open with its selections intact, so the user can retry.
            PublicFunctions.Log_Error(Text, "PerformAward", ex)
            MessageBox.Show(ex.Message, UiText.T("تعذّرت الترسية"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>يحوّل قيمة (من قاعدة البيانات أو من خلية DataGridView) إلى رقم، وصفر عند التعذّر.</summary>
    Private Shared Function SafeNum(ByVal value As Object) As Double
        ' Null, DBNull or anything that will not convert yields 0, so a dash quantity counts as 0.
        If value Is Nothing OrElse IsDBNull(value) Then Return 0
        Try
            Return Convert.ToDouble(value)
        Catch
            Return 0
        End Try
    End Function

    ' تنسيق سعر لعرضه في خلية المصفوفة.
    Private Shared Function PriceText(ByVal value As Double) As String
        ' Two decimals with no grouping separator, so TryReadPrice can parse the text back.
        Return value.ToString("0.00")
    End Function

    ' قراءة سعر رقمي من نص خلية مُنسَّق — تُزال رموز العلامات (✓/★) والفواصل.
    Private Shared Function TryReadPrice(ByVal cellValue As Object, ByRef price As Double) As Boolean
        ' The marks and commas are stripped before parsing. Invariant culture is tried first, then
        ' the current culture, so "✓ 1,234.50" reads as 1234.5.
        price = 0
        Dim s As String = Convert.ToString(cellValue)
        If String.IsNullOrWhiteSpace(s) Then Return False
        s = s.Replace("✓", "").Replace("★", "").Replace(",", "").Trim()
        If s.Length = 0 OrElse s = "—" Then Return False
        Return Double.TryParse(s, System.Globalization.NumberStyles.Any, System.Globalization.CultureInfo.InvariantCulture, price) _
            OrElse Double.TryParse(s, price)
    End Function

End Class
