' Lets the user download an .xlsx template, pick a filled .xlsx or .csv, preview each parsed row
' with its validation state, and then insert the valid rows as products. Control moves through
' three buttons in order. OnPickFile loads the lookup tables and parses the file into _rows.
' Render shows those rows and enables import only when at least one row is valid. OnImport inserts
' each valid row, resolving its group, unit, tax and supplier to ids from the lookup tables loaded
' at pick time. ConfirmExit reads the same _rows and progress bar to decide whether leaving needs
' a warning.
Imports PointOfSale_System.AppPermissions

''' <summary>
''' Bulk product import from an Excel sheet. The user downloads the template,
''' fills in the items in Excel, and imports them here in one go instead of
''' typing each one.
'''
''' Each row is checked before anything is written: empty names, missing
''' barcodes, duplicate barcodes, bad prices and empty groups are rejected.
''' Groups, units and tax rates are matched by NAME, and a missing group is
''' created on the fly instead of failing the whole import.
'''
''' Products are inserted through DA_Products one row at a time; a failing row
''' is logged and counted, and the remaining rows still go in.
''' </summary>
Public Class Frm_ImportProducts
    Inherits Form

    Private ReadOnly _grid As New DataGridView()
    Private ReadOnly _lblSummary As New Label()
    Private ReadOnly _btnTemplate As New Button()
    Private ReadOnly _btnPick As New Button()
    Private ReadOnly _btnImport As New Button()
    ''' <summary>
    ''' Stays hidden except while OnImport runs, so ConfirmExit treats its visibility as the sign
    ''' that an import is in progress.
    ''' </summary>
    Private ReadOnly _progress As New ProgressBar()

    ' The file, once parsed, turned into import rows.
    Private _rows As New List(Of ImportRow)()

    ' Lookup tables used to resolve group / unit / tax names to ids.
    Private _groups As DataTable
    Private _units As DataTable
    Private _taxes As DataTable
    ''' <summary>
    ''' Used only by DefaultSupplier, which takes the first row's ID for every imported product.
    ''' </summary>
    Private _suppliers As DataTable

    ''' <summary>
    ''' Sets the language id before any controls are built; any stored setting other than 1,
    ''' including 0, maps to 2.
    ''' </summary>
    Public Sub New()
        ' Keep LanguageID in step with the saved setting.
        PublicVariables.LanguageID = If(My.Settings.LanguagID = 1, 1, 2)
        BuildShell()
    End Sub

    ''' <summary>All launch paths reach the form through here so the screen
    ''' is permission-gated in one place.</summary>
    Public Shared Sub Launch(Optional owner As IWin32Window = Nothing)
        ' Each call builds a new form instance and hands it to ShowGuarded together with the
        ' optional owner, which is Nothing by default.
        ShowGuarded(New Frm_ImportProducts(), owner)
    End Sub

    ''' <summary>
    ''' Applies the shared Modern-theme look and the launch text to a launch
    ''' button that lives on another screen.
    ''' </summary>
    Public Const LaunchText As String = "استيراد من إكسل"

    ''' <summary>
    ''' A Nothing button is ignored. This style uses a regular 9.5 font, unlike this form's own
    ''' StyleButton, which uses bold 10.5.
    ''' </summary>
    Public Shared Sub StyleLaunchButton(btn As Button)
        If btn Is Nothing Then Return
        btn.Text = LaunchText
        btn.FlatStyle = FlatStyle.Flat
        btn.UseVisualStyleBackColor = False
        btn.BackColor = ModernTheme.SurfaceAlt
        btn.ForeColor = ModernTheme.TextPrimary
        btn.Font = ModernTheme.GetFont(9.5F, FontStyle.Regular)
        btn.FlatAppearance.BorderSize = 1
        btn.FlatAppearance.BorderColor = ModernTheme.Border
        btn.Cursor = Cursors.Hand
    End Sub

    ' ────────────────────────────────────────────────────────────────────────
    '  Layout
    ' ────────────────────────────────────────────────────────────────────────
    Private Sub BuildShell()
        Text = UiText.T("استيراد الأصناف من إكسل")
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(1060, 700)
        BackColor = ModernTheme.Canvas
        MinimumSize = New Size(940, 600)
        RightToLeft = RightToLeft.Yes

        ' Header
        Dim header As New Panel() With {.Dock = DockStyle.Top, .Height = 122, .BackColor = ModernTheme.Surface}
        Controls.Add(header)

        Dim title As New Label() With {
            .Text = UiText.T("استيراد الأصناف من إكسل"),
            .Font = ModernTheme.GetFont(15, FontStyle.Bold),
            .ForeColor = ModernTheme.TextPrimary,
            .AutoSize = False,
            .Size = New Size(420, 28),
            .TextAlign = ContentAlignment.MiddleRight
        }
        header.Controls.Add(title)
        RtlLayout.PlaceRight(title, header, 24, 12)

        Dim subtitle As New Label() With {
            .Text = UiText.T("نزّل القالب، املأه بأصنافك، ثم ارفعه. الأعمدة يجب أن تبقى بترتيبها."),
            .Font = ModernTheme.GetFont(10, FontStyle.Regular),
            .ForeColor = ModernTheme.TextSecondary,
            .AutoSize = False,
            .Size = New Size(600, 22),
            .TextAlign = ContentAlignment.MiddleRight
        }
        header.Controls.Add(subtitle)
        RtlLayout.PlaceRight(subtitle, header, 24, 42)

        StyleButton(_btnTemplate, ModernTheme.SurfaceAlt, ModernTheme.TextPrimary)
        _btnTemplate.Text = UiText.T("١ · تنزيل قالب إكسل")
        _btnTemplate.Size = New Size(200, 42)
        AddHandler _btnTemplate.Click, AddressOf OnDownloadTemplate
        header.Controls.Add(_btnTemplate)
        RtlLayout.PlaceRight(_btnTemplate, header, 24, 72)

        StyleButton(_btnPick, ModernTheme.SurfaceAlt, ModernTheme.TextPrimary)
        _btnPick.Text = UiText.T("٢ · اختيار الملفّ ومعاينته")
        _btnPick.Size = New Size(220, 42)
        AddHandler _btnPick.Click, AddressOf OnPickFile
        header.Controls.Add(_btnPick)
        RtlLayout.PlaceRight(_btnPick, header, 234, 72)

        StyleButton(_btnImport, ModernTheme.Accent, Color.White)
        _btnImport.Text = UiText.T("٣ · استيراد")
        _btnImport.Size = New Size(160, 42)
        ' Stays disabled until Render counts at least one valid row.
        _btnImport.Enabled = False
        AddHandler _btnImport.Click, AddressOf OnImport
        header.Controls.Add(_btnImport)
        ' The offsets 24, 234 and 464 each add the previous button's width plus 10 (24+200+10=234,
        ' 234+220+10=464).
        RtlLayout.PlaceRight(_btnImport, header, 464, 72)

        _lblSummary.Font = ModernTheme.GetFont(10.5F, FontStyle.Bold)
        _lblSummary.ForeColor = ModernTheme.TextSecondary
        _lblSummary.AutoSize = False
        _lblSummary.TextAlign = ContentAlignment.MiddleLeft
        _lblSummary.Anchor = AnchorStyles.Top Or AnchorStyles.Left
        header.Controls.Add(_lblSummary)
        ' Placed directly at the left with SetBounds rather than through RtlLayout, so the counts
        ' sit on the side opposite the right-placed buttons.
        _lblSummary.SetBounds(24, 72, 340, 42)

        ' Footer
        Dim footer As New Panel() With {.Dock = DockStyle.Bottom, .Height = 58, .BackColor = ModernTheme.Surface}
        Controls.Add(footer)
        _progress.Visible = False
        footer.Controls.Add(_progress)
        RtlLayout.StretchBetween(_progress, footer, 17, 24, 24, 24)
        ' ConfirmExit is handed over as a callback that returns either a warning text or Nothing.
        ScreenChrome.AddExitButton(Me, AddressOf ConfirmExit)

        ' Preview grid
        _grid.Dock = DockStyle.Fill
        _grid.BackgroundColor = ModernTheme.Canvas
        _grid.BorderStyle = BorderStyle.None
        _grid.AllowUserToAddRows = False
        _grid.AllowUserToDeleteRows = False
        ' The preview cannot be edited, so a bad row is corrected in the file and then picked
        ' again.
        _grid.ReadOnly = True
        _grid.RowHeadersVisible = False
        _grid.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        _grid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        _grid.Font = ModernTheme.GetFont(9.5F, FontStyle.Regular)
        _grid.RightToLeft = RightToLeft.Yes
        Controls.Add(_grid)
        ' Docking lays controls out in reverse z-order. Bringing the Fill grid to the front makes
        ' it dock last, so it takes only the space left between header and footer.
        _grid.BringToFront()
    End Sub

    Private Shared Sub StyleButton(button As Button, back As Color, fore As Color)
        button.FlatStyle = FlatStyle.Flat
        button.FlatAppearance.BorderSize = 1
        button.FlatAppearance.BorderColor = ModernTheme.Border
        button.BackColor = back
        button.ForeColor = fore
        button.Font = ModernTheme.GetFont(10.5F, FontStyle.Bold)
        button.Cursor = Cursors.Hand
    End Sub

    ''' <summary>Returns the exit warning while validated rows are still
    ''' waiting to be imported; Nothing otherwise.</summary>
    Private Function ConfirmExit() As String
        ' Returns Nothing while an import is running or when no valid rows remain. After a
        ' finished import _rows is cleared, so the exit is no longer questioned. With 3 valid rows
        ' out of 5, the message starts with 3.
        If _progress.Visible OrElse
           Not _rows.Any(Function(r) r.IsValid) Then Return Nothing
        Return _rows.Where(Function(r) r.IsValid).Count() &
            UiText.T(" صنفاً جاهزاً لم يُستورد بعد. الخروج يتجاهلها — متابعة؟")
    End Function

    ' ────────────────────────────────────────────────────────────────────────
    '  Template download
    ' ────────────────────────────────────────────────────────────────────────
    Private Sub OnDownloadTemplate(sender As Object, e As EventArgs)
        Using dlg As New SaveFileDialog()
            dlg.Title = UiText.T("حفظ قالب الأصناف")
            dlg.Filter = "ملفّ إكسل (*.xlsx)|*.xlsx"
            dlg.FileName = UiText.T("قالب_الأصناف.xlsx")
            If dlg.ShowDialog(Me) <> DialogResult.OK Then Return

            Try
                ' The two sample rows follow the Headers order: barcode, Arabic name, English
                ' name, group, unit, tax %, cost, sell price, quantity. If they are left in the
                ' file, they are parsed like any other row.
                Dim sample As New List(Of String()) From {
                    New String() {"6281000001", "أرز بسمتي 1 كغم", "Basmati Rice 1kg", "مواد غذائية", "حبة", "0", "1.150", "1.450", "50"},
                    New String() {"6281000002", "بندورة", "Tomato", "خضار وفواكه", "كغم", "0", "0.450", "0.700", "30"}
                }
                ' The Headers array becomes the first row, which Parse later skips as row 0.
                ExcelFile.Write(dlg.FileName, Headers, sample,
                    UiText.T("الأصناف"))
                Dim open = MessageBox.Show(UiText.T("حُفظ القالب.") & vbCrLf & vbCrLf &
                    UiText.T("امسح الصفّين النموذجيين واكتب أصنافك مكانهما، ثم ارفع الملفّ.") & vbCrLf & vbCrLf &
                    UiText.T("هل تريد فتحه الآن؟"),
                    UiText.T("القالب جاهز"), MessageBoxButtons.YesNo, MessageBoxIcon.Information)
                If open = DialogResult.Yes Then
                    ' UseShellExecute lets the shell open the .xlsx with whatever program is
                    ' associated with the extension. Without it, Process.Start would try to run
                    ' the file directly.
                    Process.Start(New ProcessStartInfo(dlg.FileName) With {.UseShellExecute = True})
                End If
            Catch ex As Exception
                ' A failure while writing or opening the file is logged and shown; the Using block
                ' still disposes the dialog.
                PublicFunctions.Log_Error(Me.Text, "OnDownloadTemplate", ex)
                MessageBox.Show(UiText.T("تعذّر حفظ القالب:") & vbCrLf & ex.Message,
                                UiText.T("خطأ"), MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Using
    End Sub

    ' ────────────────────────────────────────────────────────────────────────
    '  File picking + preview
    ' ────────────────────────────────────────────────────────────────────────

    ' The sheet's columns, in order — written as the template's header row.
    Private Shared ReadOnly Headers As String() = {
        UiText.T("الباركود"), UiText.T("اسم الصنف"), UiText.T("الاسم الإنجليزي"),
        UiText.T("المجموعة"), UiText.T("الوحدة"), UiText.T("الضريبة %"),
        UiText.T("التكلفة"), UiText.T("سعر البيع"), UiText.T("الكمّية الحالية")
    }

    ''' <summary>
    ''' Accepts .xlsx and .csv. When the file has fewer than two rows, the method returns early, so
    ''' the previous _rows, grid and import button state are left as they were.
    ''' </summary>
    Private Sub OnPickFile(sender As Object, e As EventArgs)
        Using dlg As New OpenFileDialog()
            dlg.Title = UiText.T("اختر ملفّ الأصناف")
            dlg.Filter = "ملفّات إكسل (*.xlsx;*.csv)|*.xlsx;*.csv"
            If dlg.ShowDialog(Me) <> DialogResult.OK Then Return

            Try
                Cursor = Cursors.WaitCursor
                ' Lookups are reloaded on every pick, so groups, units or taxes added since the
                ' last pick can resolve. OnImport later relies on these tables.
                LoadLookups()
                Dim raw = ExcelFile.Read(dlg.FileName)
                If raw.Count < 2 Then
                    MessageBox.Show(UiText.T("الملفّ فارغ أو لا يحوي إلا سطر العناوين."),
                                    UiText.T("لا بيانات"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Return
                End If
                _rows = Parse(raw)
                Render()
            Catch ex As Exception
                PublicFunctions.Log_Error(Me.Text, "OnPickFile", ex)
                MessageBox.Show(UiText.T("تعذّرت قراءة الملفّ:") & vbCrLf & ex.Message,
                                UiText.T("خطأ"), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                ' Runs even on the early Return, so the wait cursor is always reset.
                Cursor = Cursors.Default
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Loads all four tables in one go. ResolveGroup later refreshes only _groups, after it inserts
    ''' a new group.
    ''' </summary>
    Private Sub LoadLookups()
        _groups = New DA_POS.DA_GroupItems().SelectAll()
        _units = New DA_POS.DA_Units().SelectAll()
        _taxes = New DA_POS.DA_Tax().SelectAll()
        _suppliers = New DA_POS.DA_Suppliers().SelectAll()
    End Sub

    ' ────────────────────────────────────────────────────────────────────────
    '  Parsing + validation
    ' ────────────────────────────────────────────────────────────────────────


    Private Function Parse(raw As List(Of String())) As List(Of ImportRow)
        Dim rows As New List(Of ImportRow)()

        ' Barcodes already in the catalogue — never re-inserted.
        Dim existing As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        ' Both sets compare with OrdinalIgnoreCase, so "ab12" and "AB12" count as the same
        ' barcode, within the file and against the catalogue.
        Dim seen As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)

        Try
            Dim existingTable = New DA_POS.DA_Products().SelectAll("Select")
            If existingTable IsNot Nothing Then
                For Each dr As DataRow In existingTable.Rows
                    If Not dr.IsNull("ProductBarcode") Then
                        existing.Add(Convert.ToString(dr("ProductBarcode")).Trim())
                    End If
                Next
            End If
        Catch ex As Exception
            ' If the catalogue cannot be read, the error is logged and parsing continues with an
            ' empty set. In that case no row gets the already-in-the-system error.
            PublicFunctions.Log_Error(Me.Text, "Parse:existing", ex)
        End Try

        ' Row 0 of the parsed file is the header.
        For i As Integer = 1 To raw.Count - 1
            Dim cells = raw(i)
            ' Rows that are entirely blank are skipped without an entry, so they count neither as
            ' ready nor as errors.
            If cells Is Nothing OrElse cells.All(Function(c) String.IsNullOrWhiteSpace(c)) Then Continue For

            Dim row As New ImportRow() With {
                .LineNumber = i + 1,
                .Barcode = Cell(cells, 0),
                .NameAr = Cell(cells, 1),
                .NameEn = Cell(cells, 2),
                .GroupName = Cell(cells, 3),
                .UnitName = Cell(cells, 4),
                .TaxValue = Cell(cells, 5),
                .Cost = Number(Cell(cells, 6)),
                .SellPrice = Number(Cell(cells, 7)),
                .Qty = Number(Cell(cells, 8))
            }

            ' Only the first failing check is recorded. seen.Add runs only once the name and
            ' barcode are both non-empty. So a row with an empty name does not reserve its
            ' barcode, and a later row with that barcode passes the duplicate check. Of two rows
            ' sharing a barcode, the first stays valid and the second is flagged. Cost, quantity,
            ' unit and tax are not checked here.
            If row.NameAr = "" Then
                row.Error = UiText.T("اسم الصنف فارغ")
            ElseIf row.Barcode = "" Then
                row.Error = UiText.T("الباركود فارغ")
            ElseIf Not seen.Add(row.Barcode) Then
                row.Error = UiText.T("باركود مكرّر داخل الملفّ")
            ElseIf existing.Contains(row.Barcode) Then
                row.Error = UiText.T("الباركود موجود في النظام")
            ElseIf row.SellPrice <= 0 Then
                row.Error = UiText.T("سعر البيع غير صحيح")
            ElseIf row.GroupName = "" Then
                row.Error = UiText.T("المجموعة فارغة")
            End If

            rows.Add(row)
        Next
        Return rows
    End Function

    ''' <summary>
    ''' Missing cells, short rows and null entries all read as "", so indexes past the end of a row
    ''' never throw. Every value is trimmed.
    ''' </summary>
    Private Shared Function Cell(cells As String(), index As Integer) As String
        If cells Is Nothing OrElse index >= cells.Length OrElse cells(index) Is Nothing Then Return ""
        Return cells(index).Trim()
    End Function

    ' The cell may carry Arabic-Indic digits or a decimal comma — normalise
    ' both before conversion.
    Private Shared Function Number(text As String) As Double
        ' Both the Arabic decimal separator and the comma become ".", and the digits U+0660 to
        ' U+0669 are mapped to 0 to 9 before parsing with the invariant culture. For example,
        ' "١٫٥" becomes "1.5" and then 1.5. Blank or unparseable text gives 0.
        If String.IsNullOrWhiteSpace(text) Then Return 0
        Dim s = text.Trim().Replace("٫", ".").Replace(",", ".")
        For d As Integer = 0 To 9
            s = s.Replace(ChrW(&H660 + d), ChrW(Asc("0") + d))
        Next
        Dim v As Double
        If Double.TryParse(s, Globalization.NumberStyles.Any,
                           Globalization.CultureInfo.InvariantCulture, v) Then Return v
        Return 0
    End Function

    ''' <summary>
    ''' Columns are rebuilt on every call, and only the Arabic name is shown. Invalid rows are
    ''' tinted and show their error in the state column instead of the ready text.
    ''' </summary>
    Private Sub Render()
        _grid.Rows.Clear()
        _grid.Columns.Clear()

        _grid.Columns.Add("line", UiText.T("السطر"))
        _grid.Columns.Add("barcode", UiText.T("الباركود"))
        _grid.Columns.Add("name", UiText.T("الصنف"))
        _grid.Columns.Add("group", UiText.T("المجموعة"))
        _grid.Columns.Add("unit", UiText.T("الوحدة"))
        _grid.Columns.Add("cost", UiText.T("التكلفة"))
        _grid.Columns.Add("price", UiText.T("سعر البيع"))
        _grid.Columns.Add("qty", UiText.T("الكمّية"))
        _grid.Columns.Add("state", UiText.T("الحالة"))

        For Each r In _rows
            Dim idx = _grid.Rows.Add(r.LineNumber, r.Barcode, r.NameAr, r.GroupName, r.UnitName,
                                     r.Cost.ToString("0.###"), r.SellPrice.ToString("0.###"),
                                     r.Qty.ToString("0.###"),
                                     If(r.IsValid, UiText.T("جاهز"), r.Error))
            If Not r.IsValid Then
                _grid.Rows(idx).DefaultCellStyle.BackColor = Color.FromArgb(254, 235, 235)
                _grid.Rows(idx).DefaultCellStyle.ForeColor = ModernTheme.Danger
            End If
        Next

        ' With 10 rows of which 7 are valid, the label reads 7 and 3 in the warning colour and
        ' import is enabled. An empty _rows gives 0 = 0, which means the success colour with
        ' import disabled.
        Dim valid = _rows.Where(Function(r) r.IsValid).Count()
        _lblSummary.Text = UiText.T("جاهز للاستيراد: ") & valid & UiText.T("   ·   به خطأ: ") & (_rows.Count - valid)
        _lblSummary.ForeColor = If(valid = _rows.Count, ModernTheme.Success, ModernTheme.Warning)
        _btnImport.Enabled = (valid > 0)
    End Sub

    ' ────────────────────────────────────────────────────────────────────────
    '  Import
    ' ────────────────────────────────────────────────────────────────────────
    Private Sub OnImport(sender As Object, e As EventArgs)
        ' Re-filters the valid rows from _rows. The confirmation also states how many error rows
        ' will be skipped.
        Dim valid = _rows.Where(Function(r) r.IsValid).ToList()
        If valid.Count = 0 Then Return

        Dim skipped = _rows.Count - valid.Count
        Dim msg = UiText.T("سيُستورد ") & valid.Count & UiText.T(" صنفاً.")
        If skipped > 0 Then msg &= vbCrLf & UiText.T("و") & skipped & UiText.T(" صفّاً به خطأ سيُتجاوز.")
        msg &= vbCrLf & vbCrLf & UiText.T("متابعة؟")

        If MessageBox.Show(msg, UiText.T("تأكيد الاستيراد"), MessageBoxButtons.YesNo,
                           MessageBoxIcon.Question) <> DialogResult.Yes Then Return

        ' Pick and import stay disabled during the loop, because Application.DoEvents below pumps
        ' clicks that could otherwise start a second pick or import mid-loop.
        _btnImport.Enabled = False
        _btnPick.Enabled = False
        _progress.Visible = True
        ' The Maximum equals the number of valid rows. The Math.Min further down keeps Value from
        ' going past Maximum, which the ProgressBar would reject with an exception.
        _progress.Maximum = valid.Count
        _progress.Value = 0

        Dim done As Integer = 0
        Dim failed As Integer = 0
        Try
            Dim da As New DA_POS.DA_Products()

            ' Each row has its own Try, so a failing insert is counted and logged with its sheet
            ' line, and the loop goes on. Rows inserted earlier stay inserted.
            For Each r In valid
                Try
                    ' Build the product, resolving group, unit, tax and
                    ' supplier by name, then insert it.
                    Dim br As New SELNOLOR.BR_Products()
                    br.ProductBarcode = r.Barcode
                    br.ProductNameAr = r.NameAr
                    ' An empty English name falls back to the Arabic name.
                    br.ProductNameEn = If(r.NameEn = "", r.NameAr, r.NameEn)

                    ' ResolveGroup may insert a new group as a side effect, and that group remains
                    ' even if this product's insert then fails.
                    br.ProductsGroup = ResolveGroup(r.GroupName)
                    br.Units = ResolveUnit(r.UnitName)
                    br.Tax = ResolveTax(r.TaxValue)
                    br.Supplier = DefaultSupplier()

                    ' All three cost fields take the file's cost, all three price tiers take the
                    ' sell price, and both Qty and StartBalance take the file's quantity.
                    br.Cost = r.Cost
                    br.FirstCost = r.Cost
                    br.FinalCost = r.Cost
                    br.SellPrice = r.SellPrice
                    br.Price2 = r.SellPrice
                    br.Price3 = r.SellPrice
                    br.Qty = r.Qty
                    br.StartBalance = r.Qty

                    ' Fixed values for every imported product: active, and zero for demand limit,
                    ' warning periods, discount, product type and tax mode.
                    br.IsActive = True
                    br.LimitsDemand = 0
                    br.WarnPeriods = 0
                    br.Discount = 0
                    br.ProductType = 0
                    br.TaxMode = 0

                    da.Insert(br)
                    done += 1
                Catch ex As Exception
                    failed += 1
                    PublicFunctions.Log_Error(Me.Text, "Import line " & r.LineNumber, ex)
                End Try

                _progress.Value = Math.Min(_progress.Maximum, _progress.Value + 1)
                Application.DoEvents()
            Next

            Dim report = UiText.T("اكتمل الاستيراد.") & vbCrLf & vbCrLf &
                         UiText.T("أُضيف: ") & done & vbCrLf &
                         If(failed > 0, UiText.T("فشل: ") & failed & UiText.T(" (راجع سجلّ الأخطاء)") & vbCrLf, "") &
                         vbCrLf &
                         UiText.T("راجع الأصناف من شاشة «المواد» وتأكّد من الأسعار قبل البيع.")
            MessageBox.Show(report, UiText.T("تمّ"), MessageBoxButtons.OK, MessageBoxIcon.Information)

            ' Clearing _rows drops the invalid rows as well. Render then shows an empty grid and
            ' leaves import disabled, so the file must be picked again to see them.
            _rows.Clear()
            Render()
        Finally
            ' Runs even if an exception escapes the loop. Pick is re-enabled, but import stays
            ' disabled until the next Render.
            _progress.Visible = False
            _btnPick.Enabled = True
        End Try
    End Sub

    ' ── Name → id resolution ────────────────────────────────────────────────
    Private Function ResolveGroup(name As String) As Integer
        ' Matching is trimmed and case-insensitive on ArName. On a miss, a group is inserted with
        ' both names set to the file's text, and _groups is reloaded so later rows naming the same
        ' group find it instead of inserting it again. A non-positive new id or any exception
        ' gives 1. Parse has already rejected empty group names.
        Dim id = FindId(_groups, "ArName", name)
        If id > 0 Then Return id
        Try
            Dim grp As New SELNOLOR.BR_GroupItems()
            grp.ArName = name
            grp.EnName = name
            grp.IsActive = True
            Dim newId = New DA_POS.DA_GroupItems().Insert(grp)
            _groups = New DA_POS.DA_GroupItems().SelectAll()
            LookupCache.Invalidate("ItemGroups")
            Return If(newId > 0, newId, 1)
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "ResolveGroup", ex)
            Return 1
        End Try
    End Function

    Private Function ResolveUnit(name As String) As Integer
        Dim id = FindId(_units, "ArName", name)
        If id > 0 Then Return id
        ' An unknown or empty unit name takes the ID of the first unit row, or 1 when the table is
        ' missing or empty.
        Return If(_units IsNot Nothing AndAlso _units.Rows.Count > 0, Convert.ToInt32(_units.Rows(0)("ID")), 1)
    End Function

    Private Function ResolveTax(value As String) As Integer
        ' Tax is matched by numeric value within 0.001 against the TaxValue column, not by name.
        ' For example, "15" matches a row with 15.0. An empty cell parses to 0 and so matches a 0%
        ' row if one exists. With no match, the result is 1.
        Dim want = Number(value)
        If _taxes IsNot Nothing Then
            For Each dr As DataRow In _taxes.Rows
                If dr.Table.Columns.Contains("TaxValue") AndAlso
                   Not dr.IsNull("TaxValue") AndAlso
                   Math.Abs(Convert.ToDouble(dr("TaxValue")) - want) < 0.001 Then
                    Return Convert.ToInt32(dr("ID"))
                End If
            Next
        End If
        Return 1
    End Function

    ''' <summary>
    ''' Every product gets the first supplier row's ID, or 1 when there are no suppliers.
    ''' </summary>
    Private Function DefaultSupplier() As Integer
        If _suppliers IsNot Nothing AndAlso _suppliers.Rows.Count > 0 Then
            Return Convert.ToInt32(_suppliers.Rows(0)("ID"))
        End If
        Return 1
    End Function

    ''' <summary>
    ''' Returns -1 for a Nothing table, a blank value, a missing column or no match. Null cells are
    ''' skipped and the first trimmed, case-insensitive match wins. Its callers treat any id of 0 or
    ''' less as a miss.
    ''' </summary>
    Private Shared Function FindId(table As DataTable, column As String, value As String) As Integer
        If table Is Nothing OrElse String.IsNullOrWhiteSpace(value) Then Return -1
        If Not table.Columns.Contains(column) Then Return -1
        For Each dr As DataRow In table.Rows
            If dr.IsNull(column) Then Continue For
            If String.Equals(Convert.ToString(dr(column)).Trim(), value.Trim(),
                             StringComparison.OrdinalIgnoreCase) Then
                Return Convert.ToInt32(dr("ID"))
            End If
        Next
        Return -1
    End Function

    ' ────────────────────────────────────────────────────────────────────────
    '  Row model
    ' ────────────────────────────────────────────────────────────────────────
    Private Class ImportRow
        ''' <summary>
        ''' The spreadsheet row number, used in the preview and in the import error log.
        ''' </summary>
        Public Property LineNumber As Integer
        Public Property Barcode As String
        Public Property NameAr As String
        Public Property NameEn As String
        Public Property GroupName As String
        Public Property UnitName As String
        ''' <summary>
        ''' Kept as text and parsed only in ResolveTax.
        ''' </summary>
        Public Property TaxValue As String
        Public Property Cost As Double
        Public Property SellPrice As Double
        Public Property Qty As Double
        ''' <summary>
        ''' Holds the first failed check from Parse, or stays Nothing.
        ''' </summary>
        Public Property [Error] As String

        Public ReadOnly Property IsValid As Boolean
            Get
                ' A row is valid exactly when no error was recorded; an empty string counts the
                ' same as Nothing.
                Return String.IsNullOrEmpty([Error])
            End Get
        End Property
    End Class

End Class
