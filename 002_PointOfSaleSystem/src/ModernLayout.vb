Imports System.Runtime.InteropServices

''' <summary>
''' ModernLayout — the TableLayoutPanel builders behind the standardized forms.
'''   • One field-grid construction: label/field pairs in a row grid, so all
'''     fields line up per column.
'''   • Standard widget sizes (32px inputs, buttons) for labels and fields.
'''   • Widget look: flat single-border inputs, accent and secondary buttons,
'''     status bars.
''' </summary>
Public NotInheritable Class ModernLayout

    ' ─── Standard widget dimensions ───────────────────────────
    Public Const FieldRow As Integer = 34   ' field-grid row height
    Public Const InputHeight As Integer = 32  ' single-line input height

    ' Use GetWindowLongPtr on 64-bit, GetWindowLong on 32-bit.
    <DllImport("user32.dll", EntryPoint:="GetWindowLongW")>
    Private Shared Function GetWindowLong32(hWnd As IntPtr, index As Integer) As Integer
    End Function

    <DllImport("user32.dll", EntryPoint:="GetWindowLongPtrW")>
    Private Shared Function GetWindowLongPtr64(hWnd As IntPtr, index As Integer) As IntPtr
    End Function

    Private Shared Function GetWindowLongPtr(hWnd As IntPtr, index As Integer) As IntPtr
        ' IntPtr.Size is 8 only in a 64-bit process. GetWindowLongPtrW is exported only by 64-bit
        ' user32, so 32-bit processes must call GetWindowLongW and widen the result.
        If IntPtr.Size = 8 Then Return GetWindowLongPtr64(hWnd, index) Else Return New IntPtr(GetWindowLong32(hWnd, index))
    End Function

    ''' <summary>
    ''' GWL_EXSTYLE selects the extended window style, and WS_EX_LAYOUTRTL is the bit Windows sets
    ''' on windows whose layout is mirrored.
    ''' </summary>
    Private Const GWL_EXSTYLE As Integer = -20
    Private Const WS_EX_LAYOUTRTL As Integer = &H400000

    ''' <summary>
    ''' Shared helpers only; the class is never instantiated.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>Base borderless TableLayoutPanel: transparent, no inherited row/column
    ''' styles, double-buffered.</summary>
    Public Shared Function Table(ByVal columns As Integer, ByVal rows As Integer) As TableLayoutPanel
        Dim t As New TableLayoutPanel
        t.ColumnCount = columns
        t.RowCount = rows
        ' Callers add exactly one style per column and row afterwards, so style index stays equal
        ' to column or row index.
        t.ColumnStyles.Clear()
        t.RowStyles.Clear()
        t.BackColor = Color.Transparent
        t.Margin = New Padding(0)
        t.Padding = New Padding(0)
        ModernTheme.EnableDoubleBuffer(t)
        Return t
    End Function

    ''' <summary>
    ''' The standard content area builder.
    ''' A flat TableLayoutPanel of label/field pairs: <paramref name="pairs"/>
    ''' pair-columns of AutoSize label columns alternating with percent field
    ''' columns, <paramref name="rows"/> rows of <paramref name="rowHeight"/> px,
    ''' plus a trailing 100% spring row when <paramref name="filler"/> — unused
    ''' height collects in that spring row.
    ''' </summary>
    Public Shared Function FieldGrid(ByVal pairs As Integer, ByVal rows As Integer,
                                     Optional ByVal rowHeight As Integer = FieldRow,
                                     Optional ByVal filler As Boolean = True) As TableLayoutPanel
        ' Each pair takes two columns (label, field), so the column count is
        '   pairs * 2
        Dim t As TableLayoutPanel = Table(pairs * 2, rows + If(filler, 1, 0))
        t.Dock = DockStyle.Fill
        For i = 1 To pairs
            t.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
            ' Field columns split the width left after the AutoSize label columns. For example,
            ' pairs = 3 gives each field column 33.3%, summing to 100%.
            t.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F / pairs))
        Next
        For r = 1 To rows
            t.RowStyles.Add(New RowStyle(SizeType.Absolute, rowHeight))
        Next
        ' The spring row absorbs leftover height, so the fixed rows keep rowHeight and stay packed
        ' at the top.
        If filler Then t.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        Return t
    End Function

    ''' <summary>Place a label/field pair into a standard grid cell pair. Applies the
    ''' caption/field treatment; either control may be Nothing.</summary>
    Public Shared Sub Place(ByVal grid As TableLayoutPanel, ByVal pairIndex As Integer,
                            ByVal row As Integer, ByVal cap As Control, ByVal ctl As Control)
        If cap IsNot Nothing Then
            Caption(cap)
            ' Pair n occupies columns 2n (caption) and 2n+1 (field). For example, pairIndex 1 uses
            ' columns 2 and 3.
            grid.Controls.Add(cap, pairIndex * 2, row)
        End If
        If ctl Is Nothing Then Exit Sub
        ' A nested strip such as the one from WithSideButton must keep Dock Fill. Field would
        ' undock it and reset its margin and anchor.
        If Not TypeOf ctl Is TableLayoutPanel Then Field(ctl)
        grid.Controls.Add(ctl, pairIndex * 2 + 1, row)
    End Sub

    ''' <summary>Wrap a field with a fixed-width side button (browse/scan/caret):
    ''' returns a borderless [field | button] strip to place in ONE grid cell,
    ''' so a field+button never needs a separate column.</summary>
    Public Shared Function WithSideButton(ByVal ctl As Control, ByVal side As Control, ByVal sideWidth As Integer) As Control
        Dim t As TableLayoutPanel = Table(2, 1)
        t.Dock = DockStyle.Fill
        t.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        ' The side column is sideWidth plus 8. For example, a 32px button gets a 40px column,
        ' while the field column takes the rest.
        t.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, sideWidth + 8))
        t.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        Field(ctl)
        t.Controls.Add(ctl, 0, 0)
        side.Dock = DockStyle.None
        ' Anchored left and right but not top or bottom, the button stretches to the column width
        ' and is centred vertically in the row.
        side.Anchor = AnchorStyles.Left Or AnchorStyles.Right
        side.Margin = New Padding(0, 4, 4, 4)
        side.Height = 28
        ' A side control that is not a Button casts to Nothing, so Accent returns early and the
        ' control keeps its own look.
        Accent(TryCast(side, Button))
        t.Controls.Add(side, 1, 0)
        Return t
    End Function

    ''' <summary>Style a grid cell LABEL: secondary colour; CheckBoxes get primary
    ''' colour, auto-sized and centred in their cell.</summary>
    Public Shared Sub Caption(ByVal caption As Control)
        caption.Dock = DockStyle.None
        caption.Margin = New Padding(12, 0, 8, 0) ' left: 12px, right: 8px before the field
        caption.Font = ModernTheme.GetFont(9.75F, FontStyle.Regular)
        caption.BackColor = Color.Transparent

        Dim lbl As Label = TryCast(caption, Label)
        If lbl IsNot Nothing Then
            ' AutoSize is off so the measured size sticks. The AutoSize label column then takes
            ' its width from text width plus 6px, measured on the text shown in the current
            ' language (the caption is translated after it is placed).
            lbl.AutoSize = False
            lbl.Anchor = AnchorStyles.Left Or AnchorStyles.Right
            lbl.ForeColor = ModernTheme.TextSecondary
            lbl.TextAlign = ContentAlignment.MiddleLeft
            lbl.Size = New Size(TextRenderer.MeasureText(UiText.T(lbl.Text), lbl.Font).Width + 6, 22)
            Exit Sub
        End If

        Dim chk As CheckBox = TryCast(caption, CheckBox)
        If chk IsNot Nothing Then
            ' ── Intrinsic width; centred (cell anchor) ──
            chk.AutoSize = True
            ' With no anchor, the TableLayoutPanel centres the CheckBox in its cell.
            chk.Anchor = AnchorStyles.None
            chk.ForeColor = ModernTheme.TextPrimary
            Exit Sub
        End If

    End Sub

    ''' <summary>Style a grid cell FIELD to the standard widget look: 10pt,
    ''' fill the cell width, and the single-border input look.</summary>
    Public Shared Sub Field(ByVal field As Control)
        field.Dock = DockStyle.None
        field.Margin = New Padding(4, 4, 4, 4)
        ' Undocked and anchored left and right, the field fills the cell width and is centred
        ' vertically in the row.
        field.Anchor = AnchorStyles.Left Or AnchorStyles.Right
        field.Font = ModernTheme.GetFont(10.0F, FontStyle.Regular)

        Dim combo As ComboBox = TryCast(field, ComboBox)
        If combo IsNot Nothing Then
            combo.FlatStyle = FlatStyle.Standard
            combo.BackColor = ModernTheme.Surface
            combo.ForeColor = ModernTheme.TextPrimary
            Exit Sub
        End If
        ' ── Text boxes — the single-border input look ──
        ' Read-only boxes sit on the recessed SurfaceAlt tone so editable
        ' fields stay visually distinct.
        Dim txt As TextBox = TryCast(field, TextBox)
        If txt IsNot Nothing Then
            txt.BorderStyle = BorderStyle.FixedSingle
            ' ReadOnly is read only at styling time. Toggling it later does not change the colour
            ' until Field runs again.
            txt.BackColor = If(txt.ReadOnly, ModernTheme.SurfaceAlt, ModernTheme.Surface)
            Exit Sub
        End If

        Dim mtxt As MaskedTextBox = TryCast(field, MaskedTextBox)
        If mtxt IsNot Nothing Then
            mtxt.BorderStyle = BorderStyle.FixedSingle
            mtxt.BackColor = ModernTheme.Surface
            mtxt.TextAlign = HorizontalAlignment.Center
        End If
    End Sub

    ''' <summary>Set a control's standard font and HEIGHT: single-line inputs at
    ''' 11pt and at least InputHeight tall, dropdown lists at 11pt owner-drawn with
    ''' ItemHeight 26, editable combos, date pickers and numeric boxes at 13pt.</summary>
    Public Shared Sub StandardHeight(ByVal field As Control)
        ' Nothing is a silent no-op, so callers can pass optional controls directly.
        If field Is Nothing Then Exit Sub
        Try
            Dim f As Font = ModernTheme.GetFont(11.0F, FontStyle.Regular)
            Dim txt As TextBoxBase = TryCast(field, TextBoxBase)
            If txt IsNot Nothing Then
                ' ── single-line text inputs are at least InputHeight tall ──
                txt.Font = f
                If Not txt.Multiline Then
                    ' A single-line TextBox with AutoSize on keeps a font-derived height and
                    ' ignores Height, so AutoSize must be off first.
                    txt.AutoSize = False
                    ' Only raises short boxes; boxes already taller than InputHeight keep their
                    ' height.
                    If txt.Height < InputHeight Then txt.Height = InputHeight
                End If
                Exit Sub
            End If
            Dim cmb As ComboBox = TryCast(field, ComboBox)
            If cmb IsNot Nothing Then
                If cmb.DropDownStyle <> ComboBoxStyle.DropDownList Then
                    cmb.Font = ModernTheme.GetFont(13.0F, FontStyle.Regular)
                Else
                    ' ── Dropdown lists: owner-draw the item list so entries match
                    ' the font, with an ItemHeight comfortable for that font ──
                    cmb.Font = f
                    ' Only Normal combos are switched. This keeps repeated calls from attaching
                    ' DrawComboItem twice and leaves combos with their own owner-draw handler
                    ' alone.
                    If cmb.DrawMode = Windows.Forms.DrawMode.Normal Then
                        cmb.DrawMode = DrawMode.OwnerDrawFixed
                        AddHandler cmb.DrawItem, AddressOf DrawComboItem
                    End If
                    cmb.ItemHeight = 26
                End If
                Exit Sub
            End If
            If TypeOf field Is DateTimePicker OrElse TypeOf field Is NumericUpDown Then
                field.Font = ModernTheme.GetFont(13.0F, FontStyle.Regular)
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error( _
             "ModernLayout", _
             "StandardHeight", _
             ex _
             )
        End Try
    End Sub

    ' Draws a combo item like Windows does, but with the combo's own font.
    Private Shared Sub DrawComboItem(sender As Object,
                                     e As DrawItemEventArgs)
        Dim combo As ComboBox = CType(sender, ComboBox)
        ' The background is painted before the index check, so the highlight is drawn even when
        ' there is no item text.
        e.DrawBackground()
        ' Out of range indexes (an empty list) carry no text to draw.
        If e.Index < 0 Then Exit Sub
        Dim text As String = combo.GetItemText(combo.Items(e.Index))
        Dim selected As Boolean =
            (e.State And DrawItemState.Selected) = DrawItemState.Selected
        Dim textColor As Color = If(
            Not combo.Enabled, SystemColors.GrayText,
            If(selected, SystemColors.HighlightText, combo.ForeColor))
        Dim flags As TextFormatFlags =
            TextFormatFlags.EndEllipsis Or
            TextFormatFlags.SingleLine Or
            TextFormatFlags.VerticalCenter
        ' Right-aligned, RTL-ordered text matches a combo set to RightToLeft.Yes.
        If combo.RightToLeft = RightToLeft.Yes Then _
            flags = flags Or TextFormatFlags.Right Or TextFormatFlags.RightToLeft
        ' A small horizontal inset keeps the text clear of the combo border so it
        ' is not clipped on either edge.
        Dim bounds As Rectangle = e.Bounds
        ' Shrinks the text rectangle by 4px on each side, e.g. a 200px item draws text within
        ' 192px.
        bounds.Inflate(-4, 0)
        TextRenderer.DrawText(
            e.Graphics, text, combo.Font, bounds, textColor, flags)
        e.DrawFocusRectangle()
    End Sub

    ''' <summary>Restyle an existing button as a SECONDARY (outline) button —
    ''' flat, neutral border, accent-tinted hover.</summary>
    Public Shared Sub Secondary(ByVal btn As Button)
        If btn Is Nothing Then Exit Sub
        btn.FlatStyle = FlatStyle.Flat
        btn.UseVisualStyleBackColor = False
        btn.BackColor = ModernTheme.Surface
        btn.ForeColor = ModernTheme.TextPrimary
        btn.FlatAppearance.BorderSize = 1
        btn.FlatAppearance.BorderColor = ModernTheme.BorderStrong
        btn.FlatAppearance.MouseOverBackColor = ModernTheme.AccentSoft
        btn.FlatAppearance.MouseDownBackColor = _
            ModernTheme.Mix(ModernTheme.Surface, ModernTheme.Accent, 0.22F)
        btn.Cursor = Cursors.Hand
    End Sub

    ''' <summary>Restyle an existing button as the PRIMARY (accent) button:
    ''' flat, accent fill, white text, synced to the disabled state via
    ''' EnabledChanged.</summary>
    Public Shared Sub Accent(ByVal btn As Button)
        If btn Is Nothing Then Exit Sub
        btn.FlatStyle = FlatStyle.Flat
        btn.UseVisualStyleBackColor = False
        btn.FlatAppearance.BorderSize = 0
        btn.FlatAppearance.MouseOverBackColor = ModernTheme.AccentHover
        btn.FlatAppearance.MouseDownBackColor = ModernTheme.AccentPressed
        btn.Cursor = Cursors.Hand
        SyncAccentState(btn)
        ' The colours are applied once now and again on every Enabled change, so disabling the
        ' button greys it without further calls.
        AddHandler btn.EnabledChanged,
            Sub(s As Object, e As EventArgs)
                SyncAccentState(btn)
            End Sub
    End Sub

    Private Shared Sub SyncAccentState(ByVal btn As Button)
        If btn.Enabled Then
            btn.BackColor = ModernTheme.Accent
            btn.ForeColor = Color.White
        Else
            btn.BackColor = ModernTheme.Border
            btn.ForeColor = ModernTheme.TextSecondary
        End If
    End Sub

    ''' <summary>Give a GroupBox card the standard bold 9pt title font.</summary>
    Public Shared Sub NormalizeCardBand(ByVal gb As GroupBox)
        If gb Is Nothing Then Exit Sub
        gb.Font = ModernTheme.GetFont(9.0F, FontStyle.Bold)
    End Sub

    ''' <summary>Hide the thin ruler strips (panels 3px tall or less) that render
    ''' as grey bars.</summary>
    Public Shared Sub HideRulerPanels(ByVal root As Control)
        ' FindAll returns a complete list first, so hiding panels cannot disturb the traversal.
        ' Zero-height panels are also hidden.
        For Each strip As Panel In FindAll(Of Panel)(root)
            If strip.Height <= 3 Then strip.Visible = False
        Next
    End Sub

    ''' <summary>All descendants of a type, recursively.</summary>
    Public Shared Function FindAll(Of T As Control)(ByVal parent As Control) As List(Of T)
        Dim found As New List(Of T)
        For Each c As Control In parent.Controls
            Dim hit As T = TryCast(c, T)
            If hit IsNot Nothing Then found.Add(hit)
            ' Depth-first: a match is listed before its own descendants, and matches nested inside
            ' matches are included.
            found.AddRange(FindAll(Of T)(c))
        Next
        Return found
    End Function

    ''' <summary>True when the control's parent mirrors its layout. When the parent's
    ''' handle exists this queries the WS_EX_LAYOUTRTL style bit; otherwise it walks
    ''' the parent chain for a RightToLeft.Yes form or tab control with
    ''' RightToLeftLayout set.</summary>
    Public Shared Function IsMirrored(ByVal ctl As Control) As Boolean
        ' Only the parent chain is consulted, never ctl's own style. A control with no parent is
        ' never mirrored.
        Dim parent As Control = If(ctl Is Nothing, Nothing, ctl.Parent)
        ' Reading Handle before the handle exists would force it to be created, so the style bit
        ' is queried only when it already exists.
        If parent IsNot Nothing AndAlso parent.IsHandleCreated Then
            ' On 32-bit the value is sign-extended to 64 bits, which leaves the 0x400000 bit
            ' unchanged.
            Return (GetWindowLongPtr( _
            parent.Handle, GWL_EXSTYLE).ToInt64() _
            And WS_EX_LAYOUTRTL) <> 0
        End If
        ' RightToLeft.Yes alone does not mirror. Only a Form or TabControl that also has
        ' RightToLeftLayout counts.
        While parent IsNot Nothing
            If parent.RightToLeft = RightToLeft.Yes Then
                Dim frm As Form = TryCast(parent, Form)
                If frm IsNot Nothing AndAlso frm.RightToLeftLayout Then Return True
                Dim tabs As TabControl = TryCast(parent, TabControl)
                If tabs IsNot Nothing AndAlso tabs.RightToLeftLayout Then Return True
            End If
            parent = parent.Parent
        End While
        Return False
    End Function

    ''' <summary>Set a control's index within its parent's control collection,
    ''' bounded by the size of the collection.</summary>
    Public Shared Sub SetChildIndexSafe(ByVal ctl As Control,
                                        ByVal index As Integer)
        If ctl Is Nothing OrElse ctl.Parent Is Nothing Then Exit Sub
        ' Indexes past the end are clamped to the last position. For example, with 5 children,
        ' index 9 becomes 4.
        ctl.Parent.Controls.SetChildIndex(ctl,
            Math.Min(index, ctl.Parent.Controls.Count - 1))
    End Sub

    ''' <summary>Restyle a footer STATUS bar — the label docked along a card's
    ''' bottom edge; it collapses while its text is empty.</summary>
    Public Shared Sub StatusBar(ByVal lbl As Label, Optional ByVal height As Integer = 30)
        If lbl Is Nothing Then Exit Sub
        lbl.Dock = DockStyle.Bottom
        lbl.Height = height
        lbl.AutoSize = False
        lbl.BackColor = ModernTheme.Surface
        lbl.Padding = New Padding(24, 0, 24, 0)
        lbl.TextAlign = ContentAlignment.MiddleRight
        lbl.Font = ModernTheme.GetFont(9.75F, FontStyle.Bold)
        Dim handler As EventHandler =
            Sub(s As Object, e As EventArgs)
                ' Blank or whitespace-only text collapses the bar to 0 height. Any text restores
                ' the height passed in.
                lbl.Height =
                    If(String.IsNullOrWhiteSpace(lbl.Text), 0, height)
            End Sub
        AddHandler lbl.TextChanged, handler
        ' Runs once now so the initial height matches the current text, not just later changes.
        handler.Invoke(lbl, EventArgs.Empty)
    End Sub

End Class
