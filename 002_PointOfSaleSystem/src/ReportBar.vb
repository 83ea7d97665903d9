Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions

''' <summary>
''' The consolidated bottom action bar of report screens: ONE shelf for
''' every action you reach for WHILE looking at the loaded data -
''' بحث / مسح / معاينة / تصدير - always visible as labeled
''' ModernTheme buttons, regardless of whether any filter row is
''' displayed.
'''  <para>This replaces the scattered <see cref="CollapsibleSearch"/>
'''  chrome: instead of each report shrinking its filter row behind a
'''  single expand chevron, every action now lives in one predictable
'''  bar.</para>
'''  <para>Designer-safety rule (same as <c>CollapsibleSearch</c>): all
'''  instance code here, the only designer-touchpoint is one
'''  <c>Call ReportBar.Attach(Me, btn_Search, btn_print)</c> line in
'''  each screen's <c>functions()</c> - the bar row itself is laid out
'''  at runtime, never in <c>Designer.vb</c>.</para>
'''  <para>A screen may also call <see cref="AddMenu"/> to group extra
'''  (rarely-used) report actions behind one shelf button - a menu with
'''  a line icon, matching the rest of the bar.</para>
''' </summary>
Public NotInheritable Class ReportBar

    ''' <summary>
    ''' 48 minus the 7 px top and bottom padding leaves 34, exactly BtnHeight.
    ''' </summary>
    Private Const BarHeight As Integer = 48
    ' Minimum button width in the compact fit pass.
    Private Const ButtonMinWidth As Integer = 72
    ''' <summary>
    ''' This is the normal-pass minimum width. The compact pass lowers it to ButtonMinWidth.
    ''' </summary>
    Private Const BtnMinWidth As Integer = 96
    Private Const BtnHeight As Integer = 34

    Private Sub New()
    End Sub

    Public Shared Sub Attach(form As Form, search As Button,
                             preview As Button)
        Try

            ' WrapContents False keeps every button on one row. Crowding is handled by FitButtons
            ' tightening fonts and padding instead.
            Dim bar As New FlowLayoutPanel With {.Name = "ReportBar", .Dock = DockStyle.Bottom,
                                                 .Height = BarHeight, .BackColor = ModernTheme.Surface,
                                                 .Padding = New Padding(10, 7, 10, 7),
                                                 .FlowDirection = FlowDirection.LeftToRight, .WrapContents = False}

            bar.Controls.Add(Make("بحث", LineIcons.Kind.Search, Sub() search.PerformClick()))
            bar.Controls.Add(Make("مسح", LineIcons.Kind.ClearAll, Sub() ClearFilters(form)))
            If preview IsNot Nothing Then _
                bar.Controls.Add(Make("معاينة وطباعة", LineIcons.Kind.Print, Sub() preview.PerformClick()))

            ' Export is a read-only action - always present on a report.
            ' A screen may AddMenu() extra rarely-used actions behind one
            ' more shelf button.

            bar.Controls.Add(Make("تصدير Excel", LineIcons.Kind.Export, Sub() ExportGrid(form)))

            ' The parked Search still backs Sub Search(); it no longer
            ' needs to render - the bar's labeled button is the front door.
            If search IsNot Nothing Then
                search.Dock = DockStyle.None
                search.Text = String.Empty
                search.TabStop = False
                ' Shrunk to 1x1 rather than hidden: PerformClick only raises Click on a button
                ' that can be selected, and an invisible one cannot be.
                search.Size = New Size(1, 1)
                search.MinimumSize = New Size(1, 1)
            End If
            form.Controls.Add(bar)
            ActionToolbar.Place(form, bar)
            AddHandler bar.Resize, Sub() FitButtons(bar)
            ' ControlAdded re-fits the row when AddMenu later adds its shelf button.
            AddHandler bar.ControlAdded, Sub() FitButtons(bar)

        Catch ex As Exception
            ' On failure the screen still opens, just without a bar. AddMenu then finds no
            ' "ReportBar" and does nothing.
            Log_Error(form.Name, "ReportBar.Attach", ex)
        End Try
    End Sub

    ''' <summary>Groups extra report actions behind one shelf button on
    ''' the bar. The given buttons are parked off-screen so their Click
    ''' handlers survive; the menu lists the visible, captioned ones each
    ''' time it opens.</summary>
    Public Shared Sub AddMenu(form As Form, caption As String, buttons As IEnumerable(Of Button))
        Try
            ' The bar is searched for recursively by name, so AddMenu must be called after Attach.
            Dim found As Control() = form.Controls.Find("ReportBar", True)
            If found.Length = 0 Then Exit Sub
            Dim bar As Control = found(0)
            Dim items As List(Of Button) = buttons.Where(Function(b) b IsNot Nothing).ToList()
            If items.Count = 0 Then Exit Sub

            Dim parked As New Panel With {
                .Name = "pnl_ParkedReports", .Size = New Size(1, 1),
                .Location = New Point(0, 0), .AccessibleDescription = "layout:parked", .TabStop = False}
            For Each btn As Button In items
                ' Each button is detached first so it moves out of its design-time container into
                ' the parked panel with its Click handlers intact.
                btn.Parent = Nothing
                btn.Dock = DockStyle.None
                btn.TabStop = False
                parked.Controls.Add(btn)
            Next
            form.Controls.Add(parked)
            ' Sent to back so the 1x1 panel at the form's corner sits beneath the other controls.
            parked.SendToBack()

            Dim menu As New ContextMenuStrip With {.RightToLeft = RightToLeft.Yes,
                                                   .Font = ModernTheme.GetFont(10.5F, FontStyle.Regular),
                                                   .ShowImageMargin = False}
            Dim shelf As Button = Nothing
            ' shelf is declared before assignment so the lambda can read its Height. The menu
            ' opens just below the button.
            shelf = Make(caption, LineIcons.Kind.Print, Sub() menu.Show(shelf, New Point(0, shelf.Height)))
            AddHandler menu.Opening,
                Sub(s As Object, e As ComponentModel.CancelEventArgs)
                    ' Rebuilt on every open so each item mirrors its button's current caption,
                    ' visibility and Enabled state.
                    menu.Items.Clear()
                    For Each b As Button In items
                        If b.IsDisposed OrElse Not b.Visible OrElse String.IsNullOrWhiteSpace(b.Text) Then Continue For
                        Dim target As Button = b
                        Dim item As New ToolStripMenuItem(b.Text.Trim()) With {.Enabled = b.Enabled,
                                                                              .AutoSize = False,
                                                                              .Size = New Size(260, 38)}
                        AddHandler item.Click, Sub() target.PerformClick()
                        menu.Items.Add(item)
                    Next
                    ' With nothing to list, opening is cancelled instead of showing an empty menu.
                    e.Cancel = menu.Items.Count = 0
                End Sub
            bar.Controls.Add(shelf)
        Catch ex As Exception
            Log_Error(form.Name, "ReportBar.AddMenu", ex)
        End Try
    End Sub

    ''' <summary>The archetype's single owner of the proportional button
    ''' fit (rules live in code, not in the Designer). Every visible
    ''' button is sized to its natural text extent - AutoSize grows for
    ''' long Arabic labels, and the bar re-runs this on each Resize. If
    ''' the row still crowds, drop to a tighter font and padding.</summary>
    Public Shared Sub FitButtons(bar As Control)
        If bar Is Nothing OrElse bar.Width <= 0 Then Exit Sub
        ' The Width > 1 test leaves out buttons parked at 1x1, so they never take part in the fit.
        Dim btns As Func(Of Button, Boolean) =
            Function(b As Button) b.Visible AndAlso b.Width > 1


        Dim visible As List(Of Button) = bar.Controls.OfType(Of Button)().Where(btns).ToList()
        If visible.Count = 0 Then Exit Sub

        Dim avail As Integer = bar.ClientSize.Width - bar.Padding.Horizontal
        ' Normal sizing is tried first, then compact, and the loop stops at the first pass whose
        ' total fits. If neither fits, the compact settings stay. Example: five buttons at minimum
        ' width need 5 × (96 + 8) = 520 px normally and 5 × (72 + 8) = 400 px compact.
        For Each compact As Boolean In New Boolean() {False, True}
            For Each b In visible
                b.AutoSize = True
                b.AutoSizeMode = AutoSizeMode.GrowAndShrink
                b.MinimumSize = New Size(If(compact, ButtonMinWidth, BtnMinWidth), b.MinimumSize.Height)
                b.Padding = If(compact, New Padding(2, 0, 2, 0), New Padding(8, 0, 8, 0))
                b.Font = ModernTheme.GetFont(If(compact, 9.0F, 10.0F), FontStyle.Bold)
            Next
            ' Math.Max is used because AutoSize never goes below MinimumSize, so a short caption
            ' still takes the minimum width.
            Dim total As Integer = visible.Sum(Function(b) Math.Max(b.MinimumSize.Width, b.GetPreferredSize(Size.Empty).Width) + b.Margin.Horizontal)
            If total <= avail Then Exit For
        Next
    End Sub


    ''' <summary>
    ''' Create a toolbar Button in the action bar's theme vocabulary.
    ''' </summary>
    Private Shared Function Make(text As String, icon As LineIcons.Kind, handler As Action) As Button
        Dim b As New Button()
        b.Text = text
        ' Size each button to its real text - a fixed Width clipped long
        ' Arabic captions ("معاينة وطباعة" rendered as "...ةعابط").
        ' MinimumSize keeps the row tidy; FitButtons lets a narrow host
        ' tighten every button to share the row.
        b.AutoSize = True
        b.Height = BtnHeight
        b.MinimumSize = New Size(BtnMinWidth, BtnHeight)
        b.Margin = New Padding(4, 0, 4, 0)
        b.FlatStyle = FlatStyle.Flat
        b.BackColor = ModernTheme.Surface
        b.ForeColor = ModernTheme.TextPrimary
        b.Font = ModernTheme.GetFont(10, FontStyle.Bold)
        b.Cursor = Cursors.Hand
        b.Image = LineIcons.Get_(icon, 18, ModernTheme.TextPrimary)
        b.TextImageRelation = TextImageRelation.ImageBeforeText
        b.Padding = New Padding(8, 0, 8, 0)
        b.FlatAppearance.BorderColor = ModernTheme.BorderStrong
        b.FlatAppearance.MouseOverBackColor = ModernTheme.SurfaceAlt
        AddHandler b.Click, Sub(s, e) handler()
        Return b
    End Function


    ''' <summary>
    ''' Restore every filter control under root to its natural blank
    ''' state so the next Search runs unfiltered.
    ''' </summary>
    Private Shared Sub ClearFilters(root As Control)
        For Each c As Control In root.Controls
            ' Continue For also skips the recursion below, so nothing inside a grid is cleared.
            If TypeOf c Is DataGridView Then Continue For
            ' Combos return to their first item, and an empty combo is left untouched. Text boxes
            ' holding a time such as "9:05" or "08:30" keep their text, and so do read-only boxes.
            Dim cb = TryCast(c, ComboBox)
            If cb IsNot Nothing Then
                If cb.Items.Count > 0 Then cb.SelectedIndex = 0
            ElseIf TypeOf c Is TextBox AndAlso
                   Not Regex.IsMatch(c.Text, "^\d{1,2}:\d{2}$") AndAlso
                   Not CType(c, TextBox).[ReadOnly] Then
                c.Text = String.Empty
            End If
            If c.HasChildren Then ClearFilters(c)
        Next
    End Sub

    ''' <summary>The screen's visible DataGridView with the most rows
    ''' (the report grid; detail/child grids are typically smaller), or
    ''' Nothing when no grid has been filled yet.</summary>
    Private Shared Function LargestGrid(root As Control, best As DataGridView) As DataGridView
        For Each c As Control In root.Controls
            Dim g = TryCast(c, DataGridView)
            ' The strict > keeps the first grid found when two grids have equal row counts.
            If g IsNot Nothing AndAlso g.Visible AndAlso g.Rows.Count > 0 AndAlso
               (best Is Nothing OrElse g.Rows.Count > best.Rows.Count) Then best = g
            If c.HasChildren Then best = LargestGrid(c, best)
        Next
        Return best
    End Function

    Private Shared Sub ExportGrid(form As Form)
        Dim grid = LargestGrid(form, Nothing)
        If grid Is Nothing Then
            Toast.Info(form, "لا توجد نتائج للتصدير — اضغط بحث أوّلاً.")
            Exit Sub
        End If
        ' The default file name is the form title plus today's date as yyyy-MM-dd.
        Using sfd As New SaveFileDialog() With {.Filter = "Excel (*.csv)|*.csv",
                                                .FileName = String.Join("_", form.Text.Split(Path.GetInvalidFileNameChars())) & " " &
                                                            Date.Now.ToString("yyyy-MM-dd")}
            If sfd.ShowDialog(form) <> DialogResult.OK Then Exit Sub
            Try
                ' UTF-8 with a byte-order mark lets Excel recognise the encoding, so Arabic text
                ' opens readable.
                File.WriteAllText(sfd.FileName, ToCsv(grid), New UTF8Encoding(True))
                Toast.Success(form, "تم التصدير.")
            Catch ex As Exception
                Log_Error(form.Name, "ReportBar.ExportGrid", ex)
                ' The usual cause is the target file being locked by another program.
                Toast.Error(form, "تعذّر حفظ الملف — قد يكون مفتوحاً في Excel.")
            End Try
        End Using
    End Sub

    ''' <summary>Visible columns + rows -&gt; CSV text. Excel
    ''' opens CSV natively: no NuGet dependency, no format-version
    ''' drift.</summary>
    Public Shared Function ToCsv(grid As DataGridView) As String
        ' DisplayIndex order matches the columns as the user sees them, including any user
        ' reordering.
        Dim cols = grid.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).
                       OrderBy(Function(c) c.DisplayIndex).ToList()
        Dim sb As New StringBuilder()
        sb.AppendLine(String.Join(",", cols.Select(Function(c) Quote(c.HeaderText))))
        For Each r As DataGridViewRow In grid.Rows
            If r.IsNewRow Then Continue For
            ' FormattedValue exports what the cell displays, with formatting applied, not the raw
            ' bound value.
            sb.AppendLine(String.Join(",", cols.Select(Function(c) Quote(Convert.ToString(r.Cells(c.Index).FormattedValue)))))
        Next
        Return sb.ToString()
    End Function

    Private Shared Function Quote(value As String) As String
        ' Every field is quoted and inner quotes are doubled: ab"c becomes "ab""c", and Nothing
        ' becomes "".
        Return """" & If(value, String.Empty).Replace("""", """""") & """"
    End Function

End Class
