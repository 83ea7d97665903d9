' Rearranges the controls of certain forms into card or grid layouts, choosing a strategy by the
' form's type name. On card screens, the busiest input container goes to Arrange, which pairs each
' input with a caption label, a star marker and a narrow side button, then hands the ordered rows
' to FieldCard.Arrange. After that, a neighbouring right-docked grid panel is widened. The
' accounts configuration form has its group boxes turned into caption/input tables and tiled two
' per row, and the system settings form arranges each tab page. Visibility is judged by each
' control's own flag (Marked), so layouts work before the form is shown.
Imports System.Text.RegularExpressions

Public NotInheritable Class FieldLayouts

    ''' <summary>
    ''' Pixel distance within which a label, star or side button counts as sharing an input's row;
    ''' it also sizes the row buckets used for ordering.
    ''' </summary>
    Private Const RowTolerance As Integer = 15
    Private Const SideButtonMaxWidth As Integer = 48
    Private Const ListMinWidth As Integer = 460
    Private Const TallFieldHeight As Integer = 40
    Private Const ExtraWidth As Integer = 620

    ''' <summary>
    ''' Matched case-sensitively against the form's runtime type name, so each entry must match the
    ''' class name exactly.
    ''' </summary>
    Private Shared ReadOnly CardScreens As String() = {"Frm_Tax", "Frm_Coins", "Frm_UnitsNew", _
                                                       "Frm_Units", "Frm_Expense", "Frm_ShiftWork", "Frm_UserGroup", _
                                                       "Frm_ScaleSettings", "Frm_AppointmentSettings", "frm_VisaSettings", _
                                                       "Frm_PaymentCards"}
    Private Const StateVisible As Integer = 2
    ''' <summary>
    ''' Is Nothing on runtimes whose Control lacks GetState(Integer); Marked then falls back to the
    ''' property below.
    ''' </summary>
    Private Shared ReadOnly StateProperty As System.Reflection.MethodInfo = GetType(Control).GetMethod("GetState", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic, Nothing, New Type() {GetType(Integer)}, Nothing)
    ' Mono's Control has no GetState; it keeps the same own flag behind VisibleInternal.
    Private Shared ReadOnly MonoVisibleProperty As System.Reflection.PropertyInfo = GetType(Control).GetProperty("VisibleInternal", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic)

    ''' <summary>
    ''' All members are Shared, and the private constructor prevents instances.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Arranging a tab page directly, without FieldsBox, assumes its inputs sit on the page itself.
    ''' Any failure is logged under the form's name instead of propagating to the caller.
    ''' </summary>
    Public Shared Sub Apply(ByVal form As Form)
        Try
            Dim name = form.GetType().Name
            If CardScreens.Contains(name) Then
                Dim box = FieldsBox(form)
                ' The list is only widened when Arrange actually rebuilt something, that is, when
                ' the box held at least one input or check box.
                If box IsNot Nothing AndAlso Arrange(box) Then WidenList(form, box)
            ElseIf name = "Frm_AccConfigrations" Then
                ArrangeGroups(form)
            ElseIf name = "Frm_SystemSettings" Then
                For Each host In form.Controls.OfType(Of TabControl)()
                    For Each tab As TabPage In host.TabPages
                        Arrange(tab)
                    Next
                Next
            End If
        Catch ex As Exception
            Log_Error(form.Name, "FieldLayouts.Apply", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the control's own visible flag instead of Control.Visible, which also depends on the
    ''' parents. Controls on a form that is not shown yet therefore still count as visible.
    ''' </summary>
    Private Shared Function Marked(ByVal c As Control) As Boolean
        If StateProperty Is Nothing Then Return CBool(MonoVisibleProperty.GetValue(c))
        Return CBool(StateProperty.Invoke(c, New Object() {StateVisible}))
    End Function

    Private Shared Function IsInput(ByVal c As Control) As Boolean
        Return TypeOf c Is TextBoxBase OrElse TypeOf c Is ComboBox OrElse TypeOf c Is DateTimePicker OrElse TypeOf c Is NumericUpDown
    End Function

    ''' <summary>
    ''' Searches depth-first for the container holding the most directly-contained visible inputs,
    ''' skipping grids and tool strips. The strict comparison keeps the first container found on
    ''' ties. Returns Nothing when no container has any. The root itself is never a candidate.
    ''' </summary>
    Private Shared Function FieldsBox(ByVal root As Control) As Control
        Dim best As Control = Nothing
        Dim bestCount As Integer = 0
        For Each candidate As Control In root.Controls
            If TypeOf candidate Is DataGridView OrElse TypeOf candidate Is ToolStrip Then Continue For
            Dim count = candidate.Controls.Cast(Of Control)().Count(Function(k) IsInput(k) AndAlso Marked(k))
            If count > bestCount Then
                best = candidate
                bestCount = count
            End If
            ' Inputs such as NumericUpDown have child controls of their own, so they are not
            ' searched as containers.
            If candidate.HasChildren AndAlso Not IsInput(candidate) Then
                Dim inner = FieldsBox(candidate)
                If inner IsNot Nothing AndAlso _
                   inner.Controls.Cast(Of Control)().Count(Function(k) IsInput(k) AndAlso Marked(k)) > bestCount Then
                    best = inner
                    bestCount = inner.Controls.Cast(Of Control)().Count(Function(k) IsInput(k) AndAlso Marked(k))
                End If
            End If
        Next
        Return best
    End Function

    Private Shared Sub WidenList(ByVal owner As Form, ByVal box As Control)
        For Each neighbour As Control In box.Parent.Controls
            If neighbour Is box OrElse neighbour.Dock <> DockStyle.Right OrElse neighbour.Width >= ListMinWidth Then Continue For
            If neighbour.Controls.OfType(Of DataGridView)().Any() Then
                ' Width becomes 40% of the form's client width but never shrinks and never exceeds
                ' ListMinWidth. For example, client width 1000 and width 300 give 400, while
                ' client width 1300 gives 520, capped to 460.
                neighbour.Width = Math.Min(ListMinWidth, Math.Max(neighbour.Width, owner.ClientSize.Width * 2 \ 5))
            End If
        Next
    End Sub

    ''' <summary>
    ''' The chosen label is removed from the shared list, so it cannot caption another input. Labels
    ''' left in the list later become headings in Arrange.
    ''' </summary>
    Private Shared Function CaptionOf(ByVal input As Control, ByVal labels As List(Of Label), ByVal stars As List(Of Label), ByVal rtl As Boolean) As String
        Dim inputCentre = input.Top + input.Height \ 2
        ' A label qualifies if its centre or its top is within RowTolerance of the input's. Centre
        ' distances are bucketed by 6, so offsets 0 to 5 tie. Ties go to the horizontally nearest
        ' label, where overlap gives a negative gap.
        Dim caption = labels.Where(Function(l) Math.Abs(l.Top + l.Height \ 2 - inputCentre) <= RowTolerance OrElse Math.Abs(l.Top - input.Top) <= RowTolerance) _
            .OrderBy(Function(l) Math.Abs(l.Top + l.Height \ 2 - inputCentre) \ 6) _
            .ThenBy(Function(l) Math.Max(l.Left - input.Right, input.Left - l.Right)).FirstOrDefault()
        Dim text As String
        If caption IsNot Nothing Then
            labels.Remove(caption)
            ' Trailing colons and asterisks are stripped, because requiredness is re-added only
            ' from separate star labels.
            text = caption.Text.Trim().TrimEnd(":"c, "*"c).Trim()
        ElseIf Regex.IsMatch(input.Name, "^Txt_Ar[A-Z]") Then
            text = UiText.T("الاسم العربي")
        ElseIf Regex.IsMatch(input.Name, "^Txt_En[A-Z]") Then
            text = UiText.T("الاسم الانجليزي")
        Else
            text = String.Empty
        End If
        Dim required = stars.Any(Function(s) Math.Abs(s.Top + s.Height \ 2 - inputCentre) <= 21)
        ' An input with no caption never gets a lone " *".
        Return If(required AndAlso text.Length > 0, text & " *", text)
    End Function

    Public Shared Function Arrange(ByVal box As Control) As Boolean
        ' Only controls with their own visible flag set take part. Hidden ones stay where they
        ' are.
        Dim children = box.Controls.Cast(Of Control)().Where(AddressOf Marked).ToList()
        Dim inputs = children.Where(AddressOf IsInput).ToList()
        Dim checks = children.Where(Function(c) TypeOf c Is CheckBox).ToList()
        If inputs.Count + checks.Count = 0 Then Return False
        Dim rtl = box.RightToLeft = RightToLeft.Yes
        Dim labels = children.OfType(Of Label)().Where(Function(l) l.Text.Trim().Length > 0).ToList()
        Dim stars = labels.Where(Function(l) l.Text.Trim() = "*").ToList()
        Dim texts = labels.Except(stars).ToList()
        ' Each narrow button is attached to at most one input, because it is removed from this
        ' list once paired.
        Dim sideButtons = children.Where(Function(c) TypeOf c Is Button AndAlso c.Width <= SideButtonMaxWidth).ToList()
        Dim rows As New List(Of Tuple(Of Integer, Integer, FieldCard.Row))
        For Each item In inputs
            Dim inputCentre = item.Top + item.Height \ 2
            ' Must run before the heading loop: captions are taken out of texts here, and whatever
            ' remains becomes a heading.
            Dim cap = CaptionOf(item, texts, stars, rtl)
            Dim sideButton = sideButtons.FirstOrDefault(Function(s) Math.Abs(s.Top + s.Height \ 2 - inputCentre) <= RowTolerance)
            If sideButton IsNot Nothing Then sideButtons.Remove(sideButton)
            Dim multiline = TypeOf item Is TextBox AndAlso CType(item, TextBox).Multiline AndAlso CType(item, TextBox).Height >= TallFieldHeight
            ' Right is negated so an ascending sort puts the rightmost control of a row first.
            rows.Add(Tuple.Create(item.Top, -item.Right, FieldCard.Field(cap, item, sideButton, multiline)))
        Next
        For Each item In checks
            rows.Add(Tuple.Create(item.Top, -item.Right, FieldCard.Check(CType(item, CheckBox))))
        Next
        For Each heading In texts
            rows.Add(Tuple.Create(heading.Top, -heading.Right, FieldCard.Heading(heading.Text.Trim())))
        Next
        ' Catches remaining controls such as wide buttons and panels. Height over 3 excludes thin
        ' separator lines. Buttons already attached as a row's Side are excluded.
        Dim loose = children.Where(Function(c) Not (IsInput(c) OrElse TypeOf c Is CheckBox OrElse TypeOf c Is Label OrElse TypeOf c Is ToolStrip) AndAlso Not sideButtons.Contains(c) AndAlso c.Height > 3 AndAlso Not rows.Any(Function(r) r.Item3.Side Is c)).ToList()
        Dim extra As FlowLayoutPanel = Nothing
        If loose.Count > 0 Then
            extra = New FlowLayoutPanel With {.BackColor = Color.Transparent, .WrapContents = True, .Width = ExtraWidth}
            ' Moved controls keep a top-then-right-to-left order. Their docking is cleared so the
            ' flow panel can place them.
            For Each moved As Control In loose.OrderBy(Function(k) k.Top).ThenByDescending(Function(k) k.Right)
                box.Controls.Remove(moved)
                moved.Dock = DockStyle.None
                moved.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                extra.Controls.Add(moved)
            Next
            extra.Size = extra.GetPreferredSize(New Size(ExtraWidth, 0))
        End If
        Dim headers As New List(Of Control)(box.Controls.OfType(Of ToolStrip)())
        ' Tops are bucketed by RowTolerance. For example, tops 92 and 101 both fall in bucket 6,
        ' so right edges 500 and 300 order the 500 control first.
        FieldCard.Arrange(box, Nothing, rows.OrderBy(Function(r) r.Item1 \ RowTolerance).ThenBy(Function(r) r.Item2).Select(Function(r) r.Item3).ToList(), extra, headers, 1)
        Return True
    End Function

    Private Shared Sub ArrangeGroups(ByVal owner As Form)
        Dim host = FieldsBoxOfGroups(owner)
        If host Is Nothing Then Return
        ' Group boxes are ordered in rows 30 pixels tall, rightmost first within each row.
        Dim boxes = host.Controls.OfType(Of GroupBox)().Where(AddressOf Marked).OrderBy(Function(g) g.Top \ 30).ThenByDescending(Function(g) g.Right).ToList()
        Dim grid As New TableLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink, .ColumnCount = 2, .BackColor = Color.Transparent}
        grid.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50))
        grid.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50))
        ' The topmost box's Top becomes the scroll panel's top padding, so the grid starts where
        ' the boxes did.
        Dim anchor As Integer = If(boxes.Count > 0, boxes.Min(Function(g) g.Top), 0)
        Dim n = 0
        For Each box In boxes
            ' Counted before Stretch moves the inputs out. Hidden inputs are included.
            Dim inputs = box.Controls.Cast(Of Control)().Count(AddressOf IsInput)
            Stretch(box)
            host.Controls.Remove(box)
            box.Dock = DockStyle.Top
            box.Margin = New Padding(6)
            ' Three inputs give a height of 144. Box index n fills column n Mod 2, row n \ 2, so
            ' the fifth box (n = 4) lands at column 0, row 2.
            box.Height = 36 + inputs * 36
            grid.Controls.Add(box, n Mod 2, n \ 2)
            n += 1
        Next
        Dim scroll As New Panel With {.Dock = DockStyle.Fill, .AutoScroll = True, .BackColor = Color.Transparent, .Padding = New Padding(0, anchor, 0, 0)}
        scroll.Controls.Add(grid)
        host.Controls.Add(scroll)
        ' Places the scroll panel behind the host's remaining children.
        scroll.SendToBack()
    End Sub

    ''' <summary>
    ''' Looks only at the form's direct children. Without one holding at least three group boxes,
    ''' ArrangeGroups leaves the form unchanged.
    ''' </summary>
    Private Shared Function FieldsBoxOfGroups(ByVal owner As Form) As Control
        For Each candidate As Control In owner.Controls
            If candidate.Controls.OfType(Of GroupBox)().Count() >= 3 Then Return candidate
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Rebuilds the box as a two-column table with a 130-pixel caption column and one 34-pixel row
    ''' per visible input, ordered top to bottom. An empty star list is passed, so captions never
    ''' get " *".
    ''' </summary>
    Private Shared Sub Stretch(ByVal g As GroupBox)
        Dim children = g.Controls.Cast(Of Control)().Where(AddressOf Marked).ToList()
        Dim texts = children.OfType(Of Label)().Where(Function(l) l.Text.Trim().Length > 0).ToList()
        Dim inputs = children.Where(AddressOf IsInput).OrderBy(Function(c) c.Top).ToList()
        Dim grid As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2, .RowCount = inputs.Count, .BackColor = Color.Transparent}
        grid.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 130))
        grid.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        For n = 0 To inputs.Count - 1
            grid.RowStyles.Add(New RowStyle(SizeType.Absolute, 34))
            Dim cap = CaptionOf(inputs(n), texts, New List(Of Label)(), g.RightToLeft = RightToLeft.Yes)
            grid.Controls.Add(New Label With {.Text = cap, .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleLeft, .Font = ModernTheme.BodyFont, .ForeColor = ModernTheme.TextSecondary}, 0, n)
            g.Controls.Remove(inputs(n))
            inputs(n).Dock = DockStyle.Fill
            inputs(n).Margin = New Padding(0, 4, 0, 4)
            inputs(n).Font = ModernTheme.BodyFont
            grid.Controls.Add(inputs(n), 1, n)
        Next
        ' Everything still in the box after the inputs are moved out is hidden, including the
        ' consumed caption labels and any hidden inputs. The table is added afterwards, so it is
        ' not hidden.
        For Each leftover As Control In g.Controls.Cast(Of Control)().ToList()
            leftover.Visible = False
        Next
        g.Controls.Add(grid)
    End Sub

End Class
