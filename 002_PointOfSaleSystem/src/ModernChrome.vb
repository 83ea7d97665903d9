Imports System.Drawing.Imaging

''' <summary>
''' Owner-drawn sidebar navigation button painted with the modern theme. Each
''' instance wraps a legacy designer <see cref="Button"/>: the designer off-colors
''' and its sub-icon are neutralised so ONE rounded, hover/active pill is painted
''' over it (the legacy sub-icon is reused at the reserved slot when present,
''' otherwise a drawn modern outline glyph takes its place).
''' </summary>
Public Class ModernNavItem

    Public Const ItemHeight As Integer = 52

    Private ReadOnly _button As Button
    Private ReadOnly _label As String
    Private ReadOnly _icon As Image
    Private ReadOnly _isDanger As Boolean
    Private ReadOnly _backdrop As Color
    Public Property Glyph As String = String.Empty
    Private _compact As Boolean
    Private _tip As ToolTip

    Public Property Compact As Boolean
        Get
            Return _compact
        End Get
        Set(value As Boolean)
            ' Early return skips redundant tooltip updates and repaints.
            If _compact = value Then Return
            _compact = value
            ' Collapsed rail: surface the dropped label as a tooltip.
            If _tip Is Nothing Then _tip = New ToolTip()
            ' Passing Nothing removes the tooltip when the rail expands again, so the label is
            ' never shown twice.
            _tip.SetToolTip(_button, If(value, _label, Nothing))
            _button.Invalidate()
        End Set
    End Property
    Private _hover As Boolean
    Private _pressed As Boolean
    Private _active As Boolean

    Public Sub New(button As Button, label As String, icon As Image, backdrop As Color,
                   Optional isDanger As Boolean = False)
        _button = button
        _label = If(label, String.Empty)
        _icon = icon
        _backdrop = backdrop
        _isDanger = isDanger

        ' Neutralise the designer's off-colors so only our painted pill (and the reused
        ' legacy sub-icon) is visible.
        _button.Text = String.Empty
        ' Text is cleared for painting, so the label is kept here for screen readers.
        _button.AccessibleName = _label
        _button.Image = Nothing
        _button.BackgroundImage = Nothing
        _button.FlatStyle = FlatStyle.Flat
        _button.FlatAppearance.BorderSize = 0
        ' Hover and press colours match the backdrop so the flat button never shows a
        ' different colour under the painted pill.
        _button.FlatAppearance.MouseOverBackColor = backdrop
        _button.FlatAppearance.MouseDownBackColor = backdrop
        _button.BackColor = backdrop
        _button.UseVisualStyleBackColor = False
        _button.UseCompatibleTextRendering = False
        _button.Cursor = Cursors.Hand
        _button.TabStop = False
        ' The paint offsets (3px pill inset, 15px rail inset, 26px icon) are sized for this
        ' height.
        _button.Height = ItemHeight
        _button.Margin = New Padding(0)

        AddHandler _button.Paint, AddressOf HandlePaint
        AddHandler _button.MouseEnter, AddressOf HandleMouseEnter
        AddHandler _button.MouseLeave, AddressOf HandleMouseLeave
        AddHandler _button.MouseDown, AddressOf HandleMouseDown
        AddHandler _button.MouseUp, AddressOf HandleMouseUp
    End Sub

    Public ReadOnly Property Button As Button
        Get
            Return _button
        End Get
    End Property

    Public ReadOnly Property Label As String
        Get
            Return _label
        End Get
    End Property

    Public Property IsActive As Boolean
        Get
            Return _active
        End Get
        Set(value As Boolean)
            If _active = value Then Return
            _active = value
            _button.Invalidate()
        End Set
    End Property

    Private Sub HandleMouseEnter(sender As Object, e As EventArgs)
        _hover = True
        _button.Invalidate()
    End Sub

    Private Sub HandleMouseLeave(sender As Object, e As EventArgs)
        _hover = False
        ' Leaving cancels the press, so a press released outside the button does not leave the
        ' pill stuck in the pressed tint.
        _pressed = False
        _button.Invalidate()
    End Sub

    Private Sub HandleMouseDown(sender As Object, e As MouseEventArgs)
        _pressed = True
        _button.Invalidate()
    End Sub

    Private Sub HandleMouseUp(sender As Object, e As MouseEventArgs)
        _pressed = False
        _button.Invalidate()
    End Sub

    Private Sub HandlePaint(sender As Object, e As PaintEventArgs)
        Dim g = e.Graphics
        ModernTheme.PrepareGraphics(g)

        Dim w = _button.Width
        Dim h = _button.Height

        ' 1. Background backdrop.
        Using backdropBrush As New SolidBrush(_backdrop)
            ' The whole client area is repainted first, covering whatever the base button
            ' drew. The later steps stack on top in order: pill, rail, icon, label.
            g.FillRectangle(backdropBrush, 0, 0, w, h)
        End Using

        ' 2. Active pill (accent) or hover/pressed pill (subtle tint).
        Dim pillColor = If(_isDanger, ModernTheme.Danger, ModernTheme.Accent)
        ' Pill geometry: expanded insets 9px per side, compact 6px, always 3px top and bottom.
        ' For a 200x52 button that is a 182x46 pill at x=9; for a 60px rail it is 48 wide at
        ' x=6. Math.Max(1, …) keeps the rectangle non-empty on very narrow buttons.
        Dim pill As New Rectangle(If(_compact, 6, 9), 3, Math.Max(1, w - If(_compact, 12, 18)), Math.Max(1, h - 6))
        ' Precedence is active, then pressed, then hover, so a selected item keeps its accent
        ' pill while being clicked.
        If _active Then
            ModernTheme.FillRounded(g, pillColor, pill, 9)
        ElseIf _pressed Then
            ModernTheme.FillRounded(g, ModernTheme.Mix(_backdrop, pillColor, 0.55F), pill, 9)
        ElseIf _hover Then
            ModernTheme.FillRounded(g, ModernTheme.Tint(_backdrop, 0.1F), pill, 9)
        End If

        ' 2b. Active accent rail on the trailing edge.
        If _active Then
            ' The rail is 3px wide, ends 2px from the right edge and is inset 15px top and
            ' bottom. At h=52 it is 22px tall, and it is never shorter than 4px.
            ModernTheme.FillRounded(g, Color.White,
                                    New Rectangle(w - 5, 15, 3, Math.Max(4, h - 30)), 2)
        End If

        ' 3. Resolve the text colour.
        Dim textColor As Color
        ' Text turns white whenever any pill is painted behind it. Idle danger items get a
        ' muted half-red instead of the normal text colour.
        If _active OrElse _hover OrElse _pressed Then
            textColor = Color.White
        ElseIf _isDanger Then
            textColor = ModernTheme.Mix(ModernTheme.TextOnDarkMuted, ModernTheme.Danger, 0.5F)
        Else
            textColor = ModernTheme.TextOnDark
        End If

        ' 4. Icon: reused legacy sub-icon, or a drawn modern glyph if the designer did not
        ' assign one (keeps every usable item visually complete).
        Const iconDia As Integer = 26
        ' Compact mode centres the icon; expanded mode pins it 28px from the right edge. For
        ' 200x52 that is x=146, y=13; for a 60px rail it is x=17.
        Dim iconRect As New Rectangle(If(_compact, (w - iconDia) \ 2, w - 28 - iconDia), (h - iconDia) \ 2, iconDia, iconDia)
        If _icon IsNot Nothing Then
            ' Idle icons are drawn slightly faded; the active / hover pill keeps the
            ' icon as-is.
            If _active OrElse _hover Then
                g.DrawImage(_icon, iconRect)
            Else
                Using ia As New ImageAttributes()
                    ' A new ColorMatrix starts as identity, so setting Matrix33 only scales
                    ' alpha: the icon is drawn at 75% opacity with its colours unchanged.
                    Dim cm As New ColorMatrix With {.Matrix33 = 0.75F}
                    ia.SetColorMatrix(cm)
                    g.DrawImage(_icon, iconRect, 0, 0, _icon.Width, _icon.Height, GraphicsUnit.Pixel, ia)
                End Using
            End If
        ElseIf Glyph.Length > 0 Then
            ' Drawn modern glyph fallback so every usable menu item always shows an icon.
            Using glyphFont = ModernTheme.GetSymbolFont(15.0F, FontStyle.Regular)
                Using gb As New SolidBrush(textColor)
                    Using sf As New StringFormat()
                        sf.Alignment = StringAlignment.Center
                        sf.LineAlignment = StringAlignment.Center
                        g.DrawString(Glyph, glyphFont, gb,
                                     New RectangleF(iconRect.X, iconRect.Y, iconRect.Width, iconRect.Height), sf)
                    End Using
                End Using
            End Using
        Else
            Using dimot As New SolidBrush(Color.FromArgb(150, textColor))
                ' Placeholder dot for items with neither icon nor glyph: 10px at offset 8
                ' inside the 26px slot, so it is centred (8 + 5 = 13).
                g.FillEllipse(dimot, iconRect.X + 8, iconRect.Y + 8, 10, 10)
            End Using
        End If

        ' 5. Right-aligned label, ending just before the icon slot.
        If _compact Then Return
        Dim textRight = iconRect.X - 10
        ' The label runs from x=14 up to 10px before the icon, and Far alignment right-aligns
        ' it against the icon. For w=200 that is 14..136 (width 122). The width is floored at
        ' 10 so the rectangle stays non-empty on narrow buttons.
        Dim textRect As New RectangleF(14, 0, Math.Max(10, textRight - 14), h)
        Using sf As New StringFormat()
            sf.Alignment = StringAlignment.Far
            sf.LineAlignment = StringAlignment.Center
            sf.Trimming = StringTrimming.EllipsisCharacter
            sf.FormatFlags = StringFormatFlags.NoWrap
            Using font = ModernTheme.GetFont(10.5F, If(_active, FontStyle.Bold, FontStyle.Regular))
                Using tb As New SolidBrush(textColor)
                    g.DrawString(_label, font, tb, textRect, sf)
                End Using
            End Using
        End Using
    End Sub

End Class

''' <summary>
''' ProfessionalColorTable wired to the theme so any legacy ToolStrip a form still
''' instantiates draws on the modern surface/border/hover tokens.
''' </summary>
Public Class ModernColorTable
    Inherits ProfessionalColorTable

    Public Sub New()
        ' Colours not overridden below follow the visual-style palette instead of
        ' SystemColors.
        UseSystemColors = False
    End Sub

    Public Overrides ReadOnly Property MenuStripGradientBegin As Color
        Get
            Return ModernTheme.Surface
        End Get
    End Property

    Public Overrides ReadOnly Property MenuStripGradientEnd As Color
        Get
            Return ModernTheme.Surface
        End Get
    End Property

    Public Overrides ReadOnly Property MenuItemSelected As Color
        Get
            Return ModernTheme.AccentSoft
        End Get
    End Property

    Public Overrides ReadOnly Property MenuItemSelectedGradientBegin As Color
        Get
            Return ModernTheme.AccentSoft
        End Get
    End Property

    Public Overrides ReadOnly Property MenuItemSelectedGradientEnd As Color
        Get
            Return ModernTheme.AccentSoft
        End Get
    End Property

    Public Overrides ReadOnly Property MenuItemPressedGradientBegin As Color
        Get
            Return ModernTheme.Surface
        End Get
    End Property

    Public Overrides ReadOnly Property MenuItemPressedGradientMiddle As Color
        Get
            Return ModernTheme.Surface
        End Get
    End Property

    Public Overrides ReadOnly Property MenuItemPressedGradientEnd As Color
        Get
            Return ModernTheme.Surface
        End Get
    End Property

    Public Overrides ReadOnly Property MenuItemBorder As Color
        Get
            ' Transparent, so a selected item shows only the rounded fill from the renderer,
            ' with no rectangle border.
            Return Color.Transparent
        End Get
    End Property

    Public Overrides ReadOnly Property ToolStripDropDownBackground As Color
        Get
            Return ModernTheme.Surface
        End Get
    End Property

    Public Overrides ReadOnly Property ImageMarginGradientBegin As Color
        Get
            Return ModernTheme.Surface
        End Get
    End Property

    Public Overrides ReadOnly Property ImageMarginGradientMiddle As Color
        Get
            Return ModernTheme.Surface
        End Get
    End Property

    Public Overrides ReadOnly Property ImageMarginGradientEnd As Color
        Get
            Return ModernTheme.Surface
        End Get
    End Property

    Public Overrides ReadOnly Property MenuBorder As Color
        Get
            Return ModernTheme.Border
        End Get
    End Property

    Public Overrides ReadOnly Property SeparatorDark As Color
        Get
            Return ModernTheme.Border
        End Get
    End Property

    Public Overrides ReadOnly Property SeparatorLight As Color
        Get
            Return ModernTheme.Surface
        End Get
    End Property

    Public Overrides ReadOnly Property ToolStripBorder As Color
        Get
            Return ModernTheme.Border
        End Get
    End Property

End Class

''' <summary>
''' Themed ToolStrip renderer: a calm surface with a soft slate hover/active fill, a
''' flat hairline separator, and left-aligned labels. Inherits the professional system
''' logic (overflow, disabled text, check glyphs) and recolors it via the modern palette.
''' </summary>
Public Class ModernMenuRenderer
    Inherits ToolStripProfessionalRenderer

    Public Sub New()
        MyBase.New(New ModernColorTable())
        ' Square strip corners, matching the flat surface painted in
        ' OnRenderToolStripBackground.
        RoundedEdges = False
    End Sub

    Protected Overrides Sub OnRenderToolStripBackground(e As ToolStripRenderEventArgs)
        Dim g = e.Graphics
        ModernTheme.PrepareGraphics(g)

        ' Dropdown hosts are plain themed surfaces; other strips also get a bottom
        ' hairline so they read as a separated bar.
        If TypeOf e.ToolStrip Is ToolStripDropDown Then
            Using sb As New SolidBrush(ModernTheme.Surface)
                g.FillRectangle(sb, e.AffectedBounds)
            End Using
        Else
            Using sb As New SolidBrush(ModernTheme.Surface)
                g.FillRectangle(sb, e.AffectedBounds)
            End Using
            Using bp As New SolidBrush(ModernTheme.Border)
                ' The hairline sits on the last pixel row of non-dropdown strips, so they read
                ' as a separated bar.
                g.FillRectangle(bp, 0, e.ToolStrip.Height - 1, e.ToolStrip.Width, 1)
            End Using
        End If

    End Sub

    Protected Overrides Sub OnRenderToolStripBorder(e As ToolStripRenderEventArgs)
        If TypeOf e.ToolStrip Is ToolStripDropDown Then
            ' Only dropdowns get an outline. Menu bars and toolbars rely on the bottom
            ' hairline drawn with their background.
            ModernTheme.DrawRounded(e.Graphics, ModernTheme.Border, e.AffectedBounds, 6, 1.0F)
        End If
    End Sub

    Protected Overrides Sub OnRenderMenuItemBackground(e As ToolStripItemRenderEventArgs)
        Dim g = e.Graphics
        ModernTheme.PrepareGraphics(g)
        Dim entry = e.Item
        Dim inStrip = TypeOf entry.Owner Is MenuStrip
        Dim bounds = New Rectangle(0, 0, entry.Width, entry.Height)

        If inStrip Then
            ' Menu-bar tab. Only the selected or pressed item is filled (a soft slate tab)
            ' with a short accent underline; a resting strip item stays transparent.
            Dim tab = New Rectangle(3, 4, Math.Max(1, bounds.Width - 6), Math.Max(1, bounds.Height - 10))
            If entry.Selected OrElse entry.Pressed Then
                ModernTheme.FillRounded(g, ModernTheme.AccentSoft, tab, 6)
                ModernTheme.FillRounded(g, ModernTheme.Accent,
                    New Rectangle(tab.X + 6, bounds.Height - 5, Math.Max(1, tab.Width - 12), 3), 2)
            End If
        Else
            ' Dropdown row: only a hover/highlighted row is filled, inset from the edges.
            If entry.Selected AndAlso entry.Enabled Then
                ModernTheme.FillRounded(g, ModernTheme.AccentSoft,
                    New Rectangle(3, 1, Math.Max(1, bounds.Width - 6), Math.Max(1, bounds.Height - 2)), 5)
            End If
        End If
    End Sub

    Protected Overrides Sub OnRenderItemText(e As ToolStripItemTextRenderEventArgs)
        ' The Enabled check comes first, so a disabled item stays greyed even when selected.
        If Not e.Item.Enabled Then
            e.TextColor = ModernTheme.BorderStrong
        ElseIf e.Item.Selected OrElse e.Item.Pressed Then
            e.TextColor = ModernTheme.Accent
        Else
            e.TextColor = ModernTheme.TextPrimary
        End If
        ' The base renderer draws with e.TextColor, so the colour must be set before this
        ' call.
        MyBase.OnRenderItemText(e)
    End Sub

    Protected Overrides Sub OnRenderSeparator(e As ToolStripSeparatorRenderEventArgs)
        Dim bounds = e.Item.ContentRectangle
        Using sb As New SolidBrush(ModernTheme.Border)
            If e.Vertical Then
                e.Graphics.FillRectangle(sb, bounds.Width \ 2, bounds.Y + 3, 1, Math.Max(1, bounds.Height - 6))
            Else
                ' Horizontal separators are inset 8px from each side and centred vertically.
                e.Graphics.FillRectangle(sb, bounds.X + 8, bounds.Height \ 2, Math.Max(1, bounds.Width - 16), 1)
            End If
        End Using
    End Sub

    Protected Overrides Sub OnRenderArrow(e As ToolStripArrowRenderEventArgs)
        ' The arrow colour must be set before the base call draws it.
        e.ArrowColor = If(e.Item.Selected, ModernTheme.Accent, ModernTheme.TextSecondary)
        MyBase.OnRenderArrow(e)
    End Sub

End Class

''' <summary>Raised when a header quick-action chip is clicked.</summary>
Public Class QuickActionEventArgs
    Inherits EventArgs

    Public Sub New(key As String)
        Me.Key = key
    End Sub

    Public ReadOnly Property Key As String

End Class
