Imports System.Runtime.CompilerServices

''' <summary>
''' The single entry point that "skins" an entire form (or container) toward the
''' Modern minimal look. It walks the entire visual tree and restyles controls based
''' on their type using the ModernTheme palette.
'''
''' Escape hatch: set Tag to "noskin" on any control (or its container) to leave it
''' and all its children completely untouched.
''' </summary>
Public NotInheritable Class ModernSkin

    '''<summary>Tag value that excludes a control (and all its children) from skinning.</summary>
    Public Const SkipTag As String = "noskin"

    '''<summary>Uniform menu font size (pt) applied to every MenuStrip.</summary>
    Public Const MenuFontSize As Single = 10.0!

    '''<summary>Every form that has been given the Modern theme (weak keys so closed
    '''forms release).</summary>
    Private Shared ReadOnly _skinned As New ConditionalWeakTable(Of Form, Object)()

    ''' <summary>
    ''' Only shared members are used, so the class is never instantiated.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' One-stop entry point to give a form the Modern theme: canvas colour, themed
    ''' font and flicker-free painting, then recursively skins its control tree.
    ''' </summary>
    Public Shared Sub ApplyToForm(form As Form, Optional canvas As Boolean = True)
        ' A null form exits before the Try, so the Finally never calls ResumeLayout on Nothing.
        If form Is Nothing Then Exit Sub
        Try
            form.SuspendLayout()

            ' With canvas False the form keeps its own background colour.
            If canvas Then form.BackColor = ModernTheme.Canvas

            'One font for the whole form: the ModernTheme font family.
            form.Font = Harmonize(form.Font)

            'Every form paints flicker-free.
            ModernTheme.EnableDoubleBuffer(form)

            'Skin the whole visual tree
            Apply(form)

        Catch ex As Exception
            ' Errors are logged, not rethrown. The form may be left partly skinned, but the
            ' Finally still resumes layout.
            PublicFunctions.Log_Error(form.Name, "ModernSkin.ApplyToForm", ex)
        Finally
            ' This pairs with the SuspendLayout above and runs even after an error. True performs
            ' the layout that was deferred.
            form.ResumeLayout(True)
        End Try
    End Sub

    Public Shared Function IsSkinned(form As Form) As Boolean
        Dim tag As Object = Nothing
        ' This is True once Apply has run on the form or on any control already placed on it.
        Return form IsNot Nothing AndAlso _skinned.TryGetValue(form, tag)
    End Function

    Private Shared Sub MarkSkinned(parent As Control)
        Dim host As Form = TryCast(parent, Form)
        ' A container that is not yet on a form is not recorded.
        If host Is Nothing Then host = parent.FindForm()
        If host Is Nothing Then Exit Sub
        Dim tag As Object = Nothing
        ' ConditionalWeakTable.Add throws on a key that already exists, so repeated Apply calls
        ' check first.
        If Not _skinned.TryGetValue(host, tag) Then _skinned.Add(host, True)
    End Sub

    ''' <summary>Restyles every control under (and including) parent.</summary>
    Public Shared Sub Apply(parent As Control)
        If parent Is Nothing Then Exit Sub
        MarkSkinned(parent)
        For Each ctl As Control In parent.Controls
            ' Skipping before the recursion leaves a tagged control's whole subtree untouched.
            If IsSkipped(ctl) Then Continue For
            SkinOne(ctl)
            ' Recursion runs even after a type branch matched, so GroupBox contents and tab pages
            ' are skinned too.
            Apply(ctl)   'children of containers are also visited explicitly
        Next
    End Sub

    ''' <summary>
    ''' Re-measures every AutoSize label after layout so its size fits its current
    ''' text and font. A label is never made narrower than it was.
    ''' </summary>
    Public Shared Sub FixAutoSizeLabels(parent As Control)
        If parent Is Nothing Then Exit Sub
        For Each ctl As Control In parent.Controls
            Dim lbl As Label = TryCast(ctl, Label)
            If lbl IsNot Nothing AndAlso lbl.AutoSize AndAlso Not String.IsNullOrEmpty(lbl.Text) Then
                Dim prevW As Integer = lbl.Width
                lbl.AutoSize = False      'force a fresh auto-size now the real text +
                lbl.AutoSize = True       'font metrics are available (post-layout)
                ' The width can grow but never shrink. For example, a label 120 wide that
                ' re-measures to 90 stays 120.
                If lbl.Width < prevW Then lbl.Width = prevW
            End If
            FixAutoSizeLabels(ctl)
        Next
    End Sub

    Private Shared Function IsSkipped(ctl As Control) As Boolean
        Dim t As String = Convert.ToString(ctl.Tag)
        ' This is a case-insensitive substring match, so "NoSkin" or "header;noskin" both skip. A
        ' Nothing Tag converts to "" and is not skipped.
        Return Not String.IsNullOrEmpty(t) AndAlso t.IndexOf(SkipTag, StringComparison.OrdinalIgnoreCase) >= 0
    End Function

    ''' <summary>Skin a single control in place for the Modern design.</summary>
    Private Shared Sub SkinOne(ctl As Control)

        '=== Buttons ===
        If TypeOf ctl Is Button Then
            ' Each branch exits after styling, so only the first matching type applies. A control
            ' matching no branch keeps its look, but Apply still visits its children.
            SkinButton(DirectCast(ctl, Button))
            Exit Sub
        End If

        '=== Text fields ===
        If TypeOf ctl Is TextBox Then
            SkinTextBox(DirectCast(ctl, TextBox))
            Exit Sub
        End If

        If TypeOf ctl Is MaskedTextBox Then
            Dim m = DirectCast(ctl, MaskedTextBox)
            m.BorderStyle = BorderStyle.FixedSingle
            m.BackColor = ModernTheme.Surface
            m.ForeColor = ModernTheme.TextPrimary
            m.Font = Harmonize(m.Font)
            Exit Sub
        End If

        If TypeOf ctl Is ComboBox Then
            SkinComboBox(DirectCast(ctl, ComboBox))
            Exit Sub
        End If

        If TypeOf ctl Is DateTimePicker Then
            Dim d = DirectCast(ctl, DateTimePicker)
            ' Only the drop-down calendar colours and the font change here.
            d.CalendarForeColor = ModernTheme.TextPrimary
            d.CalendarTitleBackColor = ModernTheme.Accent
            d.CalendarTitleForeColor = Color.White
            d.Font = Harmonize(d.Font)
            Exit Sub
        End If

        '=== Toggles ===
        If TypeOf ctl Is CheckBox Then
            Dim c = DirectCast(ctl, CheckBox)
            c.FlatStyle = FlatStyle.Flat
            c.FlatAppearance.BorderSize = 0
            c.ForeColor = ModernTheme.TextPrimary
            ' Toggles keep their old font when the themed one would not fit.
            c.Font = HarmonizeFitted(c)
            Exit Sub
        End If

        If TypeOf ctl Is RadioButton Then
            Dim r = DirectCast(ctl, RadioButton)
            r.FlatStyle = FlatStyle.Flat
            r.FlatAppearance.BorderSize = 0
            r.ForeColor = ModernTheme.TextPrimary
            r.Font = HarmonizeFitted(r)
            Exit Sub
        End If

        '=== Surfaces / containers ===
        If TypeOf ctl Is GroupBox Then
            SkinGroupBox(DirectCast(ctl, GroupBox))
            Exit Sub
        End If

        '=== Lists & grids ===
        If TypeOf ctl Is DataGridView Then
            SkinGrid(DirectCast(ctl, DataGridView))
            Exit Sub
        End If

        'Tab controls only get the themed font.
        If TypeOf ctl Is TabControl Then
            DirectCast(ctl, TabControl).Font = Harmonize(ctl.Font)
            Exit Sub
        End If

        If TypeOf ctl Is TreeView Then
            Dim t = DirectCast(ctl, TreeView)
            t.BorderStyle = BorderStyle.None
            t.BackColor = ModernTheme.Surface
            t.ForeColor = ModernTheme.TextPrimary
            t.Font = Harmonize(t.Font)
            t.LineColor = ModernTheme.Border
            Exit Sub
        End If

        ' A CheckedListBox is a ListBox too and is styled here.
        If TypeOf ctl Is ListBox Then
            Dim l = DirectCast(ctl, ListBox)
            l.BorderStyle = BorderStyle.FixedSingle
            l.BackColor = ModernTheme.Surface
            l.ForeColor = ModernTheme.TextPrimary
            l.Font = Harmonize(l.Font)
            Exit Sub
        End If

        '=== Labels (captions) ===
        If TypeOf ctl Is Label Then
            SkinLabel(DirectCast(ctl, Label))
            Exit Sub
        End If

        '=== Menu / menustrip ===
        If TypeOf ctl Is MenuStrip Then
            Dim m = DirectCast(ctl, MenuStrip)
            m.Renderer = New ModernMenuRenderer()
            m.BackColor = ModernTheme.Surface
            m.Font = ModernTheme.GetFont(MenuFontSize, FontStyle.Regular)
            ' This also hooks ItemAdded, so items added to the menu later get the same size.
            UnifyMenuFont(m)
            Exit Sub
        End If
    End Sub

    '''<summary>
    ''' Gives every item in a ToolStrip/MenuStrip -- including nested dropdowns and
    ''' items added to the strip later -- the font size MenuFontSize, keeping each
    ''' item's font style.
    '''</summary>
    Public Shared Sub UnifyMenuFont(strip As ToolStrip)
        If strip Is Nothing Then Exit Sub
        ' Removing first keeps a single subscription when the same strip is unified again.
        RemoveHandler strip.ItemAdded, AddressOf OnMenuItemAdded
        AddHandler strip.ItemAdded, AddressOf OnMenuItemAdded
        For Each item As ToolStripItem In strip.Items
            ApplyMenuFont(item)
        Next
    End Sub

    Private Shared Sub OnMenuItemAdded(sender As Object, e As ToolStripItemEventArgs)
        ApplyMenuFont(e.Item)
    End Sub

    Private Shared Sub ApplyMenuFont(item As ToolStripItem)
        If item Is Nothing Then Exit Sub
        ' Only the size is unified; bold or italic items keep their style.
        Dim style As FontStyle = If(item.Font IsNot Nothing, item.Font.Style, FontStyle.Regular)
        item.Font = ModernTheme.GetFont(MenuFontSize, style)
        Dim host = TryCast(item, ToolStripDropDownItem)
        If host IsNot Nothing Then
            'The dropdown gets the menu font too, then all its items below.
            host.DropDown.Font = ModernTheme.GetFont(MenuFontSize, FontStyle.Regular)
            ' Recursing hooks each dropdown's ItemAdded as well, so nested levels stay in step.
            UnifyMenuFont(host.DropDown)
        End If
    End Sub

    Private Shared Sub SkinButton(btn As Button)
        btn.FlatStyle = FlatStyle.Flat
        btn.UseVisualStyleBackColor = False
        btn.Cursor = Cursors.Hand
        btn.Font = HarmonizeFitted(btn)

        Dim bg As Color = btn.BackColor
        ' A button counts as pale when its alpha is below 0x20 (out of 255) or its luminance is
        ' above 0.86. Color.Transparent has alpha 0, so it becomes an outline button.
        Dim isPale As Boolean = bg.A < &H20 OrElse ModernTheme.Luminance(bg) > 0.86F

        If isPale Then
            'Pale or transparent buttons render as themed outline buttons.
            btn.BackColor = ModernTheme.Surface
            btn.ForeColor = ModernTheme.TextPrimary
            btn.FlatAppearance.BorderSize = 1
            btn.FlatAppearance.BorderColor = ModernTheme.BorderStrong
            btn.FlatAppearance.MouseOverBackColor = ModernTheme.SurfaceAlt
            btn.FlatAppearance.MouseDownBackColor = ModernTheme.AccentSoft
        Else
            'Coloured buttons keep their fill, with readable text and hover/press shades.
            btn.BackColor = bg
            btn.ForeColor = ModernTheme.OnColor(bg)
            btn.FlatAppearance.BorderSize = 0
            ' The border colour matches the fill, so no outline shows against the button.
            btn.FlatAppearance.BorderColor = bg
            btn.FlatAppearance.MouseOverBackColor = ModernTheme.Tint(bg, 0.14F)
            btn.FlatAppearance.MouseDownBackColor = ModernTheme.Shade(bg, 0.16F)
        End If
    End Sub

    Private Shared Function Harmonize(current As Font) As Font
        If current Is Nothing Then Return ModernTheme.BodyFont
        ' The same instance is returned when the family already matches. HarmonizeFitted relies on
        ' that identity to skip measuring.
        If String.Equals(current.FontFamily.Name, ModernTheme.FontFamilyName, StringComparison.OrdinalIgnoreCase) Then Return current
        ' Size and style carry over; only the family changes.
        Return New Font(ModernTheme.FontFamilyName, current.Size, current.Style, GraphicsUnit.Point)
    End Function

    '''<summary>
    ''' Like Harmonize, but keeps the current font when the text would no longer fit
    ''' in the themed font: for AutoSize controls the room up to the nearest visible
    ''' sibling on the same row, otherwise the control's own width.
    '''</summary>
    Private Shared Function HarmonizeFitted(ctl As Control) As Font
        Dim current As Font = ctl.Font
        Dim themed As Font = Harmonize(current)
        ' An already-themed font, empty text, or a width of 4 or less returns the themed font
        ' without measuring.
        If ReferenceEquals(themed, current) OrElse String.IsNullOrEmpty(ctl.Text) OrElse ctl.Width <= 4 Then Return themed
        Dim btn As Button = TryCast(ctl, Button)
        Dim avail As Integer
        If ctl.AutoSize Then
            If ctl.Parent Is Nothing Then Return themed
            Dim limit As Integer = ctl.Parent.ClientSize.Width
            For Each sibling As Control In ctl.Parent.Controls
                If sibling Is ctl OrElse Not sibling.Visible Then Continue For
                ' The limit is capped by a visible sibling that starts at least 4px to the right
                ' and overlaps vertically. For example, with the control at Left 20 and a sibling
                ' at Left 150, avail = 150 - 20 - 2 = 128.
                If sibling.Left >= ctl.Left + 4 AndAlso sibling.Top < ctl.Bottom AndAlso sibling.Bottom > ctl.Top Then limit = Math.Min(limit, sibling.Left)
            Next
            avail = limit - ctl.Left - 2
        Else
            ' For example, a 100px button with a 24px image leaves 100 - 6 - 24 = 70.
            avail = ctl.Width - 6
            If btn IsNot Nothing AndAlso btn.Image IsNot Nothing Then avail -= btn.Image.Width
        End If
        ' With no room at all, the current font is kept rather than risking a worse fit.
        If avail <= 0 Then Return current
        If TextRenderer.MeasureText(ctl.Text, themed).Width > avail Then Return current
        Return themed
    End Function

    Private Shared Sub SkinTextBox(txt As TextBox)
        txt.BorderStyle = BorderStyle.FixedSingle
        'Read-only boxes get the alternate surface so they stay distinct from editable ones.
        txt.BackColor = If(txt.ReadOnly, ModernTheme.SurfaceAlt, ModernTheme.Surface)
        txt.ForeColor = ModernTheme.TextPrimary
        txt.Font = Harmonize(txt.Font)
    End Sub

    Private Shared Sub SkinComboBox(cmb As ComboBox)
        cmb.FlatStyle = FlatStyle.Flat
        cmb.BackColor = ModernTheme.Surface
        cmb.ForeColor = ModernTheme.TextPrimary
        cmb.Font = Harmonize(cmb.Font)
    End Sub

    Private Shared Sub SkinLabel(lbl As Label)
        ' The font is harmonized before the colour check, so status labels also get the themed
        ' font.
        lbl.Font = HarmonizeFitted(lbl)
        Dim c As Color = lbl.ForeColor
        Dim isMuted As Boolean = (c.R > 150 AndAlso c.G < 90 AndAlso c.B < 90) OrElse (c.G > 110 AndAlso c.R < 100 AndAlso c.B < 100)
        'A red-ish or green status label keeps its colour -- it signals valid / invalid / note.
        If isMuted Then Exit Sub
        ' An opaque label uses its own back colour. Otherwise it uses the parent's colour, or
        ' Surface when there is no parent.
        Dim surface As Color = If(lbl.BackColor.A = 255, lbl.BackColor, If(lbl.Parent IsNot Nothing, lbl.Parent.BackColor, ModernTheme.Surface))
        ' Surfaces with luminance below 0.45 count as dark and get light text.
        lbl.ForeColor = If(ModernTheme.Luminance(surface) < 0.45F, ModernTheme.TextOnDark, ModernTheme.TextPrimary)
    End Sub

    Private Shared Sub SkinGroupBox(gb As GroupBox)
        gb.FlatStyle = FlatStyle.Flat
        gb.BackColor = Color.Transparent
        gb.ForeColor = ModernTheme.Accent
        ' The new font's style is Bold alone, so any italic or underline is dropped.
        gb.Font = New Font(Harmonize(gb.Font), FontStyle.Bold)
    End Sub

    ''' <summary>Grids: flat borderless chrome, horizontal cell lines, an accent header
    ''' with white text, themed cells, alternating row tint and one consistent row height.</summary>
    Public Shared Sub SkinGrid(grid As DataGridView)
        ' Without this, the header colours below are ignored under visual styles.
        grid.EnableHeadersVisualStyles = False
        grid.BorderStyle = BorderStyle.None
        grid.BackgroundColor = ModernTheme.Surface
        grid.GridColor = ModernTheme.Border
        grid.CellBorderStyle = DataGridViewCellBorderStyle.SingleHorizontal
        grid.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.None
        grid.RowHeadersBorderStyle = DataGridViewHeaderBorderStyle.None
        grid.RowHeadersVisible = False
        grid.AllowUserToResizeRows = False
        grid.ColumnHeadersHeight = 40

        'Header bar colour scheme
        With grid.ColumnHeadersDefaultCellStyle
            .BackColor = ModernTheme.Accent
            .ForeColor = Color.White
            ' Selection colours match the normal ones, so a selected header looks unchanged.
            .SelectionBackColor = ModernTheme.Accent
            .SelectionForeColor = Color.White
            .Font = ModernTheme.GetFont(9.75F, FontStyle.Bold)
            .Alignment = DataGridViewContentAlignment.MiddleCenter
            .Padding = New Padding(4, 0, 4, 0)
        End With

        'Default cell style
        With grid.DefaultCellStyle
            .BackColor = ModernTheme.Surface
            .ForeColor = ModernTheme.TextPrimary
            .SelectionBackColor = ModernTheme.AccentSoft
            .SelectionForeColor = ModernTheme.TextPrimary
            .Font = ModernTheme.BodyFont
            .Padding = New Padding(4, 3, 4, 3)
        End With

        grid.AlternatingRowsDefaultCellStyle.BackColor = ModernTheme.SurfaceAlt
        ' The row template only affects rows added afterwards, so rows already bound are raised
        ' too: under the padding above a shorter row has no room for a line, and Mono drew its
        ' cells empty.
        grid.RowTemplate.Height = 34
        For Each r As DataGridViewRow In grid.Rows
            If r.Height < 34 Then r.Height = 34
        Next
    End Sub

End Class
