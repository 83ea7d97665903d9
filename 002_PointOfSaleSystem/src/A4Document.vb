' Turns an A4Report into a paged print document. Its columns, blocks of DataRows, optional block
' and grand totals, and notes are flattened into a list of typed items, and Paginate splits that
' list into pages holding a fixed number of rows. OnBeginPrint reapplies the paper settings,
' paginates against the printable area and resets the page counter; OnPrintPage then renders one
' page per call through RenderPage. Every page repeats the header, the column header row and the
' footer. Columns run right to left, with widths in proportion to their weights, and dates and
' amounts use the invariant culture inside left-to-right marks.
Imports System.Drawing.Printing
Imports System.Drawing.Text
Imports System.Globalization

''' <summary>
''' خادم الطباعة على ورقة A4 — يحوّل نموذج <see cref="A4Report"/> (أعمدة + كتل + ملاحظات)
''' إلى مستند صفحات <see cref="PrintDocument"/> للمعاينة والطباعة.
''' </summary>
''' <remarks>
''' الرسم بـ <c>Graphics.DrawString</c> مع تقسيم الصفوف إلى صفحات: رأس (اسم المنشأة + العنوان)
''' + ترويسة أعمدة تتكرر + جسم الكتل مع مجاميعها + إجمالي عام + ملاحظات + تذييل بأرقام الصفحات.
''' الاتجاه RTL والأرقام بالثقافة الثابتة. اسم الخط من <see cref="ModernTheme"/>.
''' </remarks>
Public Class A4Document
    Inherits PrintDocument

    ''' <summary>
    ''' Invariant culture keeps dates, page numbers and amounts in the same format whatever the
    ''' machine's regional settings.
    ''' </summary>
    Private Shared ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture

    Private ReadOnly _report As A4Report
    ''' <summary>
    ''' Captured once at construction, so every page shows the same timestamp.
    ''' </summary>
    Private ReadOnly _printedAt As DateTime = DateTime.Now
    ''' <summary>
    ''' Pagination result read by PageCount, OnPrintPage and RenderPage; it is empty until Paginate
    ''' runs and is replaced whole on each call.
    ''' </summary>
    Private _pages As New List(Of List(Of Item))
    ''' <summary>
    ''' Zero-based index of the next page OnPrintPage will draw; OnBeginPrint resets it so the
    ''' document can be printed again.
    ''' </summary>
    Private _page As Integer

    ''' <summary>
    ''' The five fonts are built once from the theme family and released in Dispose.
    ''' </summary>
    Private ReadOnly _body As Font
    Private ReadOnly _bold As Font
    Private ReadOnly _small As Font
    Private ReadOnly _title As Font
    Private ReadOnly _company As Font

    ''' <summary>نوع عنصر الطباعة: رأس كتلة أو صف بيانات أو مجموع أو ملاحظة.</summary>
    Private Enum ItemKind
        Caption
        Row
        BlockTotal
        GrandTotal
        Note
    End Enum
    ''' <summary>
    ''' One printable line. Row is set only for Row items and Text only for captions and notes.
    ''' Block is set for every kind except GrandTotal and Note.
    ''' </summary>
    Private NotInheritable Class Item
        Public Kind As ItemKind
        Public Text As String          ' للرأس والملاحظة
        Public Row As DataRow        ' لصفوف البيانات
        Public Block As A4Block   ' الكتلة التي ينتمي إليها العنصر
    End Class

    Public Sub New(report As A4Report)
        _report = report
        DocumentName = report.Title
        Dim f As String = ModernTheme.FontFamilyName
        _body = New Font(f, 9)
        _bold = New Font(f, 9, FontStyle.Bold)
        _small = New Font(f, 7.5F)
        _title = New Font(f, 14, FontStyle.Bold)
        _company = New Font(f, 11, FontStyle.Bold)
        ' Applied at construction as well as in OnBeginPrint, so the page settings already carry
        ' the report's orientation before any print job starts.
        ApplyPaper()
    End Sub

    ''' <summary>التقرير الذي يمثله هذا المستند.</summary>
    Public ReadOnly Property Report() As A4Report
        Get
            Return _report
        End Get
    End Property

    ''' <summary>تطبّق الاتجاه والهوامش وورق A4 على إعدادات الصفحة الافتراضية.</summary>
    ''' <remarks>هوامش 50 من كل جهة؛ يُختار مقاس A4 إن وفّرته الطابعة.</remarks>
    Public Sub ApplyPaper()
        ' Any exception, such as one from querying the printer's paper sizes, is swallowed, and
        ' settings applied before it stay in place.
        Try
            DefaultPageSettings.Landscape = _report.Landscape
            DefaultPageSettings.Margins = New Margins(50, 50, 50, 50)
            ' The first A4 entry wins; if the printer lists none, its current paper size is kept.
            For Each ps As Printing.PaperSize In PrinterSettings.PaperSizes
                If ps.Kind = PaperKind.A4 Then
                    DefaultPageSettings.PaperSize = ps
                    Exit For
                End If
            Next
        Catch ex As Exception
            ' تجاهل أي خطأ في إعدادات الطابعة
        End Try
    End Sub

    Private Function RowHeight() As Single
        ' Captions, rows, totals and notes all share this one height, 1.55 times the body line, so
        ' pagination can count items instead of measuring them.
        Return _body.GetHeight() * 1.55F
    End Function
    Private Function HeaderHeight() As Single
        ' Reserves room for the header drawn in RenderPage: company line, title, the subtitle
        ' slot, and the gaps around the rule beneath them.
        Return _company.GetHeight() + _title.GetHeight() + _body.GetHeight() + 22.0F
    End Function
    Private Function FooterHeight() As Single
        ' Footer text height plus the gap holding the rule drawn 6 units above it.
        Return _small.GetHeight() + 12.0F
    End Function

    ''' <summary>المنطقة القابلة للطباعة من الصفحة المهيّأة.</summary>
    Public Function PrintableArea() As Rectangle
        ' Portrait A4 in hundredths of an inch, used only if reading the page bounds throws; the
        ' catch then swaps it for landscape.
        Dim w As Integer = 827, h As Integer = 1169
        Try
            Dim b = DefaultPageSettings.Bounds
            w = b.Width : h = b.Height
        Catch ex As Exception
            If _report.Landscape Then
                Dim t = w : w = h : h = t
            End If
        End Try
        ' Inset 50 on every side, matching the margins set in ApplyPaper; the portrait fallback
        ' gives 727 by 1069.
        Return New Rectangle(50, 50, w - 100, h - 100)
    End Function

    ''' <summary>تقسيم العناصر إلى صفحات حسب المساحة المحددة. يعيد عدد الصفحات.</summary>
    Public Function Paginate(area As Rectangle) As Integer
        ' بناء قائمة العناصر
        Dim list As New List(Of Item)
        ' Total items are only generated when at least one column is summed; otherwise ShowTotals
        ' and GrandTotals have no effect.
        Dim hasSum As Boolean = _report.Columns.Any(Function(c) c.Sum)
        For Each block In _report.Blocks
            If Not String.IsNullOrEmpty(block.Caption) Then
                list.Add(New Item With {.Kind = ItemKind.Caption, .Text = block.Caption, .Block = block})
            End If
            For Each row In block.Rows
                list.Add(New Item With {.Kind = ItemKind.Row, .Row = row, .Block = block})
            Next
            If block.ShowTotals AndAlso hasSum Then
                list.Add(New Item With {.Kind = ItemKind.BlockTotal, .Block = block})
            End If
        Next
        If _report.GrandTotals AndAlso hasSum Then list.Add(New Item With {.Kind = ItemKind.GrandTotal})
        For Each n In _report.Notes
            list.Add(New Item With {.Kind = ItemKind.Note, .Text = n})
        Next

        ' Usable height less header, footer and one row for the column header row, divided by row
        ' height, floored, minimum 5. With height 1069, header 90, footer 24 and rows of 22:
        ' (1069-90-24-22)/22 = 42.4, so 42 items per page.
        Dim rowsPerPage As Integer = Math.Max(5, CInt(Math.Floor((area.Height - HeaderHeight() - FooterHeight() - RowHeight()) / RowHeight())))
        _pages = New List(Of List(Of Item))
        Dim cur As New List(Of Item)
        For i As Integer = 0 To list.Count - 1
            ' وضع حماية: لا يبقى رأس الكتلة وحيداً آخر الصفحة بعد فصلها
            Dim lastBeforeBreak As Boolean = (cur.Count = rowsPerPage - 1)
            ' A page breaks when it is full, or when a caption would take its last slot, so a
            ' caption is never left alone at a page bottom; that slot stays empty.
            If cur.Count >= rowsPerPage OrElse (lastBeforeBreak AndAlso list(i).Kind = ItemKind.Caption) Then
                _pages.Add(cur) : cur = New List(Of Item)
                ' A page that starts mid-block gets a repeated caption marked as continued. It
                ' counts toward the page's items. Grand totals and notes have no Block, so they
                ' get none.
                If list(i).Kind <> ItemKind.Caption AndAlso list(i).Block IsNot Nothing AndAlso Not String.IsNullOrEmpty(list(i).Block.Caption) Then
                    cur.Add(New Item With {.Kind = ItemKind.Caption, .Text = list(i).Block.Caption & "  (تابع)", .Block = list(i).Block})
                End If
            End If
            cur.Add(list(i))
        Next
        ' Guarantees at least one page even for an empty report, so page 0 still draws its header
        ' and footer.
        If cur.Count > 0 OrElse _pages.Count = 0 Then _pages.Add(cur)
        Return _pages.Count
    End Function

    ''' <summary>عدد الصفحات بعد التقسيم.</summary>
    Public ReadOnly Property PageCount() As Integer
        Get
            ' Zero until Paginate has run.
            Return _pages.Count
        End Get
    End Property

    Protected Overrides Sub OnBeginPrint(e As PrintEventArgs)
        MyBase.OnBeginPrint(e)
        ApplyPaper()
        ' Paginates with PrintableArea while OnPrintPage draws into MarginBounds; both are inset
        ' 50 when ApplyPaper's margins took effect.
        Paginate(PrintableArea())
        _page = 0
    End Sub

    Protected Overrides Sub OnPrintPage(e As PrintPageEventArgs)
        MyBase.OnPrintPage(e)
        RenderPage(e.Graphics, e.MarginBounds, _page)
        _page += 1
        ' Printing stops after the last paginated page.
        e.HasMorePages = _page < _pages.Count
    End Sub

    ''' <summary>يرسم الصفحة المطلوبة.</summary>
    Public Sub RenderPage(g As Graphics, area As Rectangle, index As Integer)
        ' Lets direct callers render before any print job has paginated, using the area they pass.
        If _pages.Count = 0 Then Paginate(area)
        g.TextRenderingHint = TextRenderingHint.AntiAliasGridFit

        Dim y As Single = area.Top
        ' رأس: اسم المنشأة يمين / التاريخ والوقت يسار
        DrawText(g, A4Report.CompanyName(), _company, Brushes.Black, New RectangleF(area.Left, y, area.Width, _company.GetHeight()), StringAlignment.Near)
        ' Shares the company name's rectangle. Under the right-to-left format, Near is the right
        ' edge and Far the left, so the two do not overlap.
        DrawText(g, Ltr(_printedAt.ToString("yyyy-MM-dd  HH:mm", Inv)), _small, Brushes.DimGray, New RectangleF(area.Left, y, area.Width, _company.GetHeight()), StringAlignment.Far)
        y += _company.GetHeight() + 2.0F
        ' عنوان التقرير
        DrawText(g, _report.Title, _title, Brushes.Black, New RectangleF(area.Left, y, area.Width, _title.GetHeight()), StringAlignment.Center)
        y += _title.GetHeight()
        If Not String.IsNullOrEmpty(_report.Subtitle) Then
            DrawText(g, _report.Subtitle, _body, Brushes.DimGray, New RectangleF(area.Left, y, area.Width, _body.GetHeight()), StringAlignment.Center)
        End If
        ' The subtitle slot is always advanced, even when empty, so the body starts where
        ' HeaderHeight assumes.
        y += _body.GetHeight() + 8.0F
        g.DrawLine(Pens.Black, area.Left, y, area.Right, y)
        y += 10.0F

        Dim widths() As Single = ColumnWidths(area.Width)
        Dim rh As Single = RowHeight()

        ' ترويسة الأعمدة (بالخلفية)
        g.FillRectangle(Brushes.Gainsboro, area.Left, y, area.Width, rh)
        ' Column 0 is placed at the right edge and each following column to its left.
        Dim x As Single = area.Right
        For i As Integer = 0 To _report.Columns.Count - 1
            Dim c = _report.Columns(i)
            DrawText(g, c.Header, _bold, Brushes.Black, New RectangleF(x - widths(i) + 3, y, widths(i) - 6, rh), If(c.IsAmount, StringAlignment.Center, StringAlignment.Near))
            x -= widths(i)
        Next
        y += rh

        ' جسم الصفحة
        If index >= 0 AndAlso index < _pages.Count Then
            For Each it In _pages(index)
                Select Case it.Kind
                    Case ItemKind.Caption
                        g.FillRectangle(Brushes.WhiteSmoke, area.Left, y, area.Width, rh)
                        DrawText(g, it.Text, _bold, Brushes.Black, New RectangleF(area.Left + 3, y, area.Width - 6, rh), StringAlignment.Near)
                    Case ItemKind.Row
                        DrawRow(g, area, y, rh, widths, it.Row)
                    Case ItemKind.BlockTotal
                        DrawTotals(g, area, y, rh, widths, "المجموع", it.Block.Rows)
                    Case ItemKind.GrandTotal
                        ' The grand total is recomputed from all rows of all blocks, whatever page
                        ' it lands on.
                        DrawTotals(g, area, y, rh, widths, "الإجمالي العام", _report.Blocks.SelectMany(Function(b) b.Rows))
                    Case ItemKind.Note
                        DrawText(g, it.Text, _bold, Brushes.Black, New RectangleF(area.Left + 3, y, area.Width - 6, rh), StringAlignment.Near)
                End Select
                ' Every item kind advances exactly one row height, matching how Paginate counts
                ' items.
                y += rh
            Next
        End If

        ' تذييل
        Dim fy As Single = area.Bottom - _small.GetHeight()
        g.DrawLine(Pens.Gray, area.Left, fy - 6, area.Right, fy - 6)
        Dim footer As New RectangleF(area.Left, fy, area.Width, _small.GetHeight())
        ' Page number centred, user name on the right (Near) and report title on the left (Far),
        ' all in one footer rectangle.
        DrawText(g, "صفحة " & (index + 1).ToString(Inv) & " من " & Math.Max(1, _pages.Count).ToString(Inv), _small, Brushes.Black, footer, StringAlignment.Center)
        If Not String.IsNullOrEmpty(AppSession.UserName) Then
            DrawText(g, "طُبع بواسطة: " & AppSession.UserName, _small, Brushes.DimGray, footer, StringAlignment.Near)
        End If
        DrawText(g, _report.Title, _small, Brushes.DimGray, footer, StringAlignment.Far)
    End Sub

    Private Function ColumnWidths(total As Single) As Single()
        ' Widths are proportional to Weight. Weights 2, 1 and 1 over a width of 700 give 350, 175
        ' and 175.
        Dim sum As Single = _report.Columns.Sum(Function(c) c.Weight)
        Return _report.Columns.Select(Function(c) total * c.Weight / sum).ToArray()
    End Function

    Private Sub DrawRow(g As Graphics, area As Rectangle, y As Single, rh As Single, widths() As Single, row As DataRow)
        Dim x As Single = area.Right
        For i As Integer = 0 To _report.Columns.Count - 1
            Dim c = _report.Columns(i)
            ' A cell is bold when its BoldField column exists, is not null and converts to True.
            Dim f As Font = If(Not String.IsNullOrEmpty(c.BoldField) AndAlso row.Table.Columns.Contains(c.BoldField) _
                                   AndAlso Not IsDBNull(row(c.BoldField)) AndAlso Convert.ToBoolean(row(c.BoldField)), _bold, _body)
            ' إزاحة المحتوى حسب مستوى العمق
            Dim leftPad As Single = 0
            If Not String.IsNullOrEmpty(c.IndentField) AndAlso row.Table.Columns.Contains(c.IndentField) _
                    AndAlso Not IsDBNull(row(c.IndentField)) Then
                ' Each indent level takes 12 units from the box width. The box keeps its left
                ' edge, so its right edge moves left and the text starts further from the column's
                ' right side; level 2 gives 24.
                leftPad = CSng(Convert.ToSingle(row(c.IndentField))) * 12.0F
            End If
            Dim box As New RectangleF(x - widths(i) + 3, y, widths(i) - 6 - leftPad, rh)
            DrawText(g, CellText(row, c), f, Brushes.Black, box, If(c.IsAmount, StringAlignment.Center, StringAlignment.Near))
            x -= widths(i)
        Next
        ' Light rule under each data row.
        g.DrawLine(Pens.Gainsboro, area.Left, y + rh, area.Right, y + rh)
    End Sub

    ''' <summary>سطر مجموع (كتلة أو إجمالي عام) تحت الأعمدة المجمّعة.</summary>
    Private Sub DrawTotals(g As Graphics, area As Rectangle, y As Single, rh As Single, widths() As Single, label As String, rows As IEnumerable(Of DataRow))
        ' Black rule above the totals line separates it from the rows above.
        g.DrawLine(Pens.Black, area.Left, y, area.Right, y)
        Dim x As Single = area.Right
        Dim placedLabel As Boolean = False
        For i As Integer = 0 To _report.Columns.Count - 1
            Dim c = _report.Columns(i)
            Dim box As New RectangleF(x - widths(i) + 3, y, widths(i) - 6, rh)
            If c.Sum Then
                ' Rows lacking the field, or holding null in it, count as zero in the sum.
                Dim t As Decimal = rows.Sum(Function(r) If(r.Table.Columns.Contains(c.Field) AndAlso Not IsDBNull(r(c.Field)), Convert.ToDecimal(r(c.Field)), 0D))
                DrawText(g, Amount(t), _bold, Brushes.Black, box, StringAlignment.Center)
            ElseIf Not placedLabel Then
                DrawText(g, label, _bold, Brushes.Black, box, StringAlignment.Near)
                placedLabel = True
            End If
            x -= widths(i)
        Next
    End Sub

    ''' <summary>قيمة عرض الخلية حسب تعريف العمود.</summary>
    Private Shared Function CellText(row As DataRow, c As A4Column) As String
        ' A missing column or a DBNull value gives an empty cell.
        If Not row.Table.Columns.Contains(c.Field) OrElse IsDBNull(row(c.Field)) Then Return String.Empty
        Dim v As Object = row(c.Field)
        If c.IsAmount Then
            Dim d As Decimal = Convert.ToDecimal(v)
            ' BlankZero leaves zero amounts empty.
            If c.BlankZero AndAlso d = 0D Then Return String.Empty
            Return Amount(d)
        End If
        ' Dates use the column's Format, or yyyy-MM-dd when it is Nothing, wrapped as
        ' left-to-right text.
        If TypeOf v Is DateTime Then Return Ltr(CDate(v).ToString(If(c.Format, "yyyy-MM-dd"), Inv))
        Return Convert.ToString(v)
    End Function

    ''' <summary>إحاطة نص LTR بعلامات اتجاه ليبقى سليماً داخل سطر RTL.</summary>
    Public Shared Function Ltr(text As String) As String
        ' U+202A (left-to-right embedding) and U+202C (pop directional formatting) keep digits and
        ' separators in order inside right-to-left text.
        Return ChrW(&H202A) & text & ChrW(&H202C)
    End Function

    ''' <summary>المبلغ بفاصلة آلاف و3 منازل عشرية.</summary>
    Public Shared Function Amount(d As Decimal) As String
        ' 1234.5 becomes 1,234.500 and -5 becomes -5.000, each wrapped by Ltr.
        Return Ltr(d.ToString("#,##0.000", Inv))
    End Function

    Private Shared Sub DrawText(g As Graphics, text As String, font As Font, brush As Brush, box As RectangleF, align As StringAlignment)
        ' Empty text and boxes 2 units wide or less are skipped; indent padding can shrink a box
        ' that far.
        If String.IsNullOrEmpty(text) OrElse box.Width <= 2 Then Return
        ' Single line, right to left and centred vertically; overflow ends in an ellipsis instead
        ' of wrapping into the next row.
        Using sf As New StringFormat(StringFormatFlags.DirectionRightToLeft Or StringFormatFlags.NoWrap)
            sf.Alignment = align
            sf.LineAlignment = StringAlignment.Center
            sf.Trimming = StringTrimming.EllipsisCharacter
            g.DrawString(text, font, brush, box, sf)
        End Using
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing Then
            ' Releases the five fonts this document created.
            For Each ft As Font In New Font() {_body, _bold, _small, _title, _company}
                ft.Dispose()
            Next
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
