Imports System.Drawing
Imports System.Runtime.CompilerServices
Imports System.Windows.Forms

''' <summary>
''' Applies a uniform button style to form buttons across the whole application, so
''' the modernization does not need to touch each screen's own colour rules. The role
''' of every button is derived from its text or name (save/ok/search = primary action,
''' delete = danger, the other common actions = secondary), and each form is restyled
''' only once.
''' </summary>
Public NotInheritable Class ScreenStyle
    ''' <summary>
    ''' Private so no instance is created; every member is shared.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' The role of a button, which decides its colours:
    '''   Primary   - save / OK / search / confirm.
    '''   Secondary - add / edit / cancel / print and similar actions.
    '''   Danger    - delete / remove.
    ''' </summary>
    Public Enum ButtonRole
        None
        Primary
        Danger
        Secondary
    End Enum

    Private Const ToolbarButtonWidth As Integer = 104
    Private Const ToolbarButtonHeight As Integer = 38

    ''' <summary>
    ''' Entries do not keep a form alive; when a form is collected its entry goes with it. The
    ''' value is only a marker, and Add throws on an existing key, so every Add is preceded by
    ''' TryGetValue.
    ''' </summary>
    Private Shared ReadOnly _styled As New ConditionalWeakTable(Of Form, Object)

    ''' <summary>Marks <paramref name="form" /> as already styled, so <see cref="Apply" /> leaves it as it is.</summary>
    Public Shared Sub MarkEmbedded(ByVal form As Form)
        Dim prior As Object = Nothing
        ' A marked form still gets the diagnostic, caret and translation steps in Apply; only
        ' the styling is skipped.
        If form IsNot Nothing AndAlso Not _styled.TryGetValue(form, prior) Then _styled.Add(form, True)
    End Sub

    ' Fallback names cover the multi-language screens that carry no English .Text.
    Private Shared ReadOnly PrimaryNames() As String = {"save", "ok", "search", "confirm", "apply", "login"}
    Private Shared ReadOnly DangerNames() As String = {"delete", "remove"}
    Private Shared ReadOnly SecondaryNames() As String = {"add", "new", "insert", "edit", "refresh", "cancel", "clear", "print", "export", "import", "update"}

    ' Button captions; part of the secondary ones are read in the currently active language.
    Private Shared ReadOnly PrimaryTexts() As String = {"حفظ", "موافق", "بحث", "تأكيد", "تاكيد", "تطبيق", "Save", "OK", "Search"}

    Private Shared ReadOnly DangerTexts() As String = {"حذف", "Delete"}

    ''' <summary>
    ''' Shared field initializers run once, so these captions are translated in the language
    ''' active when the class is first used.
    ''' </summary>
    Private Shared ReadOnly SecondaryTexts() As String = {"اضافة", "إضافة", "أضف", "اضف", "جديد", "ادخال", "إدخال", "Add", "New",
        UiText.T("تعديل"), UiText.T("تحديث"), UiText.T("الغاء"), UiText.T("إلغاء"), UiText.T("طباعة"), UiText.T("تصدير"),
        UiText.T("استيراد"), UiText.T("مسح"), UiText.T("تراجع"), UiText.T("رجوع"), UiText.T("عرض"),
        "Edit", "Refresh", "Cancel", "Print", "Export", "Back"}

    Private Shared Function IsExcluded(ByVal form As Form) As Boolean
        Return TypeOf form Is Frm_Main OrElse TypeOf form Is Frm_Login
    End Function

    Public Shared Sub Apply(ByVal form As Form)
        ' This runs before the null and disposed check, so it receives the form exactly as
        ' passed.
        DiagnosticMode.Decorate(form)
        ' Caret and translation run on every call, including excluded and already styled
        ' forms; only the steps after the marker check run once per form.
        If form IsNot Nothing AndAlso Not form.IsDisposed Then TextCaret.Attach(form)
        If form IsNot Nothing AndAlso Not form.IsDisposed Then UiText.Translate(form)
        If Not (form IsNot Nothing AndAlso Not form.IsDisposed) OrElse IsExcluded(form) Then Return

        ' Skip forms already handled in an earlier pass.
        Dim prior As Object = Nothing
        If _styled.TryGetValue(form, prior) Then Return
        ' The mark is added before styling, so a form whose styling throws is still marked and
        ' is not retried.
        _styled.Add(form, True)

        Try
            form.SuspendLayout()

            ' Give every wide enough screen a unified close button.
            If form.ClientSize.Width >= 600 Then ScreenChrome.UnifyExits(form)

            ' Screens without their own design get the global skin and a light title.
            If Not HasOwnDesign(form) Then
                ModernSkin.ApplyToForm(form, True)
                ConvertTitleBand(form)
            End If

            ' Buttons and toolbars get the role based style.
            StyleTree(form)
            ButtonIcons.Apply(form)

            ComboUpgrade.Apply(form)

            ActionToolbar.Apply(form)

            FieldLayouts.Apply(form)
            EnterNavigation.Attach(form)

            FieldAssist.Attach(form)

            ' Touch keyboard and track-pad scrolling.
            TouchSplit.AttachAll(form)
            TouchScroll.AttachAll(form)
        Catch ex As Exception
            ' Errors are logged and swallowed; the steps after the failing one are skipped for
            ' this form.
            PublicFunctions.Log_Error(form.Name, "ScreenStyle.Apply", ex)
        Finally
            ' Resuming in Finally keeps layout from staying suspended when a step throws.
            form.ResumeLayout(True)
        End Try

        ' This is outside the Try, so an exception here is not logged by this method and
        ' reaches the caller.
        If WantsPinnedExit(form) Then ScreenChrome.PinExitButton(form, True)
    End Sub

    ''' <summary>
    ''' True for a borderless window that is still wide enough to need a close button
    ''' kept permanently visible, unless the screen manages its own exit.
    ''' </summary>
    Private Shared Function WantsPinnedExit(ByVal form As Form) As Boolean
        If Not form.FormBorderStyle = FormBorderStyle.None Then Return False
        If form.ClientSize.Width < 450 Then Return False

        ' The match is on the exact type name, without namespace, so a subclass with another
        ' name is not exempt.
        Dim name As String = form.GetType().Name
        Dim selfManaged() As String =
            {"Frm_SalesPOS", "Frm_Sales", "Frm_TabletSales", "Frm_Purchase", "Frm_Reports",
             "Frm_Message", "Frm_KeyPad", "Toast", "Frm_Welcome", "Frm_Subscription",
             "Frm_CustomerScreen"}
        For Each s As String In selfManaged
            If name = s Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Converts the screen's title band - a short DockStyle.Top label, or a panel
    ''' holding a label - into a plain surface header with a bold title label.
    ''' Keeps every control in place; nothing is repositioned.
    ''' </summary>
    Private Shared Sub ConvertTitleBand(ByVal form As Form)
        ' Lighten any dark full width band before the title processing.
        LightenTopBands(form, form, 0, 0)
        ' The header added here is itself a short Top-docked panel holding a titled label, so
        ' the loop below can pick it up as the band.
        UnifyGroupTitle(form)

        For Each top As Control In form.Controls
            ' Only direct children of the form are examined, and only the first band with a
            ' titled label is converted.
            If top.Dock <> DockStyle.Top OrElse top.Height > 72 Then Continue For

            Dim lbl As Label = TryCast(top, Label)
            If lbl Is Nothing AndAlso TypeOf top Is Panel Then
                For Each inner As Control In top.Controls
                    If TypeOf inner Is Label AndAlso Not String.IsNullOrWhiteSpace(inner.Text) Then
                        lbl = DirectCast(inner, Label) : Exit For
                    End If
                Next
                If lbl Is Nothing Then Continue For

                ' Neutralise the band panel to the same surface as the label.
                top.BackColor = ModernTheme.Surface
            End If
            If lbl Is Nothing OrElse String.IsNullOrWhiteSpace(lbl.Text) Then Continue For

            lbl.BackColor = ModernTheme.Surface
            lbl.ForeColor = ModernTheme.TextPrimary
            lbl.Font = ModernTheme.GetFont(15, FontStyle.Bold)
            ' A Label mirrors TextAlign under RightToLeft.Yes, so both branches put the title
            ' at the right-hand edge.
            lbl.TextAlign = If(lbl.RightToLeft = RightToLeft.Yes, ContentAlignment.MiddleLeft, ContentAlignment.MiddleRight)
            lbl.Padding = New Padding(18, 0, 18, 0)
            ' The band grows to at least 52 so it matches the header height; a taller band is
            ' never shrunk.
            If top.Height < 52 Then top.Height = 52

            ' Buttons with a background image above the band's bottom edge blend
            ' into the surface and stay in front.
            For Each icon As Control In form.Controls
                Dim b As Button = TryCast(icon, Button)
                If b IsNot Nothing AndAlso b.Top < top.Bottom AndAlso b.BackgroundImage IsNot Nothing Then
                    b.BackColor = ModernTheme.Surface
                    b.FlatAppearance.MouseOverBackColor = ModernTheme.Surface
                    b.FlatAppearance.MouseDownBackColor = ModernTheme.Surface
                    ' Brought to front so an overlapping band does not cover the icon.
                    b.BringToFront()
                End If
            Next
            Exit For
        Next
    End Sub

    Private Shared Sub UnifyGroupTitle(ByVal form As Form)
        ' The list is a snapshot because the loop adds a header panel to form.Controls, and
        ' adding to the live collection while enumerating it would throw.
        For Each top As Control In form.Controls.Cast(Of Control)().ToList()
            Dim gb As GroupBox = TryCast(top, GroupBox)
            If gb Is Nothing OrElse gb.Dock <> DockStyle.Top OrElse gb.Height > 110 Then Continue For

            Dim visibleContent As List(Of Control) =
                gb.Controls.Cast(Of Control)().Where(Function(c) c.Visible OrElse c.Text.Trim().Length > 0).ToList()

            Dim oldTitle As Label = visibleContent.OfType(Of Label)().FirstOrDefault(Function(l) l.Text.Trim().Length > 0)
            ' Groups holding inputs, buttons or a grid are data areas, not titles, and are left
            ' unchanged.
            If oldTitle Is Nothing OrElse visibleContent.Any(Function(c) TypeOf c Is TextBoxBase OrElse TypeOf c Is ComboBox OrElse TypeOf c Is DataGridView OrElse TypeOf c Is DateTimePicker OrElse TypeOf c Is UpDownBase OrElse TypeOf c Is ButtonBase) Then Continue For

            Dim header As New Panel() With {
                .Name = "pnl_ScreenHeader",
                .Bounds = New Rectangle(0, 0, form.ClientSize.Width, 52),
                .Dock = DockStyle.Top,
                .BackColor = ModernTheme.Surface
            }

            ' The index is read before anything changes, so the header takes the group's place
            ' in the child order, which decides where Top docking puts it.
            Dim headerIndex As Integer = form.Controls.GetChildIndex(gb)
            gb.Controls.Remove(oldTitle)
            oldTitle.Dock = DockStyle.Fill
            oldTitle.AutoSize = False
            ' The text is known to be non-blank, so index 0 always exists; only the first
            ' non-empty line is kept, e.g. "Stock" + vbCrLf + "Daily" becomes "Stock".
            oldTitle.Text = oldTitle.Text.Split(New String() {vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)(0).Trim()
            oldTitle.BackColor = ModernTheme.Surface
            oldTitle.ForeColor = ModernTheme.TextPrimary
            oldTitle.Font = ModernTheme.GetFont(15, FontStyle.Bold)
            oldTitle.TextAlign = If(oldTitle.RightToLeft = RightToLeft.Yes OrElse form.RightToLeft = RightToLeft.Yes, ContentAlignment.MiddleLeft, ContentAlignment.MiddleRight)
            oldTitle.Padding = New Padding(64, 0, 64, 0)

            header.Controls.Add(oldTitle)
            ' The group is hidden rather than removed, so its remaining controls keep their
            ' parent.
            gb.Visible = False
            form.Controls.Add(header)
            form.Controls.SetChildIndex(header, headerIndex)
            Exit For
        Next
    End Sub
    ''' <summary>
    ''' Converts any full width dark panel/label band near the top (the design
    ''' studio's dark title bar) to the light surface, and the label drawn inside it
    ''' to the theme title colour - so nothing stays as a black strip on the screen.
    ''' </summary>
    Private Shared Sub LightenTopBands(ByVal form As Form, ByVal parent As Control, ByVal offsetY As Integer, ByVal depth As Integer)
        ' With depth starting at 0 on the form, controls are examined down to four levels
        ' below it.
        If depth > 3 Then Return
        For Each c As Control In parent.Controls
            Dim y As Integer = offsetY + c.Top
            ' y is relative to the form; a control starting more than 60 px down is skipped
            ' together with its children.
            If y > 60 Then Continue For

            ' A full width, short, not transparent band.
            Dim isBand As Boolean = (TypeOf c Is Label OrElse TypeOf c Is Panel) AndAlso c.Width >= form.ClientSize.Width * 0.75 AndAlso c.Height <= 90 AndAlso c.BackColor.A = 255 AndAlso ModernTheme.Luminance(c.BackColor) < 0.45F
            If isBand Then
                c.BackColor = ModernTheme.Surface
                c.ForeColor = ModernTheme.TextPrimary
                ' The font is raised to at least 13 but a larger size is kept.
                If TypeOf c Is Label Then c.Font = ModernTheme.GetFont(Math.Max(c.Font.Size, 13.0F), FontStyle.Bold)
                ' Let any text label inside it pick up the title colour.
                For Each t As Control In c.Controls
                    If TypeOf t Is Label Then
                        t.BackColor = Color.Transparent
                        t.ForeColor = ModernTheme.TextPrimary
                        t.Font = ModernTheme.GetFont(Math.Max(t.Font.Size, 12.0F), FontStyle.Bold)
                    End If
                Next
            ElseIf c.HasChildren AndAlso Not TypeOf c Is DataGridView Then
                LightenTopBands(form, c, y, depth + 1)
            End If
        Next
    End Sub

    ''' <summary>True when the screen already paints its own interface - either the
    ''' global skin is in effect for this form, the form already uses the canvas
    ''' colour, or it contains modern styled panels, cards or tiles.</summary>
    Private Shared Function HasOwnDesign(ByVal form As Form) As Boolean
        If ModernSkin.IsSkinned(form) Then Return True

        ' ToArgb is compared because Color equality also compares the colour's name, so a
        ' named colour and an unnamed one with the same ARGB would differ.
        If form.BackColor.ToArgb() = ModernTheme.Canvas.ToArgb() Then Return True

        Return ContainsModernControl(form)
    End Function

    Private Shared Function ContainsModernControl(ByVal parent As Control) As Boolean
        For Each c As Control In parent.Controls
            Dim t As Type = c.GetType()
            ' Only types from this assembly count, so a framework Panel, whose name also ends
            ' in "Panel", does not mark a screen as designed.
            If t.Assembly Is GetType(ScreenStyle).Assembly AndAlso (t.Name.StartsWith("Modern") OrElse t.Name.EndsWith("Panel") OrElse t.Name.EndsWith("Card") OrElse t.Name.EndsWith("Tile")) Then
                Return True
            End If
            If c.HasChildren AndAlso ContainsModernControl(c) Then Return True
        Next
        Return False
    End Function

    Private Shared Sub StyleTree(ByVal parent As Control)
        For Each ctl As Control In parent.Controls
            Dim btn As Button = TryCast(ctl, Button)
            If btn IsNot Nothing Then
                StyleButton(btn)
            ElseIf TypeOf ctl Is ToolStrip AndAlso Not TypeOf ctl Is MenuStrip AndAlso Not TypeOf ctl Is StatusStrip Then
                StyleToolbar(DirectCast(ctl, ToolStrip))
            End If
            If ctl.HasChildren Then StyleTree(ctl)
        Next
    End Sub

    ''' <summary>Resolves the role of a button from its caption first, then from its name.</summary>
    Public Shared Function RoleOf(ByVal name As String, ByVal text As String) As ButtonRole
        Dim t As String = If(text, String.Empty).Replace("&", String.Empty)
        ' The ampersand is the mnemonic marker and the tatweel is the Arabic elongation
        ' character; both are removed before matching.
        t = t.Replace("ـ", String.Empty).Trim()
        ' A blank caption always gives None, even when the name would match, so icon-only
        ' buttons stay unstyled.
        If t.Length = 0 Then Return ButtonRole.None

        ' Lowered because ContainsAny is case-sensitive and the name lists are lowercase, e.g.
        ' "btn_NewItem" matches "new".
        Dim n As String = If(name, String.Empty).ToLowerInvariant()
        ' Captions are checked before names and danger before primary; danger and secondary
        ' match by prefix, primary only as the whole caption.
        If StartsWithAny(t, DangerTexts) Then Return ButtonRole.Danger
        If EqualsAny(t, PrimaryTexts) Then Return ButtonRole.Primary
        If StartsWithAny(t, SecondaryTexts) Then Return ButtonRole.Secondary

        If ContainsAny(n, DangerNames) Then Return ButtonRole.Danger
        ' A name marks a button primary only when its caption is a single word.
        If ContainsAny(n, PrimaryNames) AndAlso Not t.Contains(" ") Then Return ButtonRole.Primary
        If ContainsAny(n, SecondaryNames) Then Return ButtonRole.Secondary

        Return ButtonRole.None
    End Function

    Private Shared Function StartsWithAny(ByVal s As String, ByVal options() As String) As Boolean
        For Each o As String In options
            If s.StartsWith(o, StringComparison.OrdinalIgnoreCase) Then Return True
        Next
        Return False
    End Function

    Private Shared Function EqualsAny(ByVal s As String, ByVal options() As String) As Boolean
        For Each o As String In options
            If String.Equals(s, o, StringComparison.OrdinalIgnoreCase) Then Return True
        Next
        Return False
    End Function

    Private Shared Function ContainsAny(ByVal s As String, ByVal options() As String) As Boolean
        For Each o As String In options
            If s.Contains(o) Then Return True
        Next
        Return False
    End Function

    Private Shared Sub StyleButton(ByVal btn As Button)
        Dim role As ButtonRole = RoleOf(btn.Name, btn.Text)
        If role = ButtonRole.None Then Return

        ' Buttons that keep their own icon are left as they are.
        If ButtonIcons.IsKept(btn) Then Return

        btn.FlatStyle = FlatStyle.Flat
        btn.UseVisualStyleBackColor = False
        btn.Cursor = Cursors.Hand
        ' Images are cleared so the flat role colour is what shows.
        btn.BackgroundImage = Nothing
        btn.Image = Nothing
        btn.TextAlign = ContentAlignment.MiddleCenter

        Select Case role
            Case ButtonRole.Primary
                btn.BackColor = ModernTheme.Accent
                btn.ForeColor = Color.White
                btn.FlatAppearance.BorderSize = 0
                btn.FlatAppearance.BorderColor = ModernTheme.Accent
                btn.FlatAppearance.MouseOverBackColor = ModernTheme.AccentHover
                btn.FlatAppearance.MouseDownBackColor = ModernTheme.AccentPressed
            Case ButtonRole.Danger
                btn.BackColor = ModernTheme.Surface
                btn.ForeColor = ModernTheme.Danger
                btn.FlatAppearance.BorderSize = 1
                btn.FlatAppearance.BorderColor = ModernTheme.Danger
                btn.FlatAppearance.MouseOverBackColor = ModernTheme.Mix(ModernTheme.Surface, ModernTheme.Danger, 0.1F)
                btn.FlatAppearance.MouseDownBackColor = ModernTheme.Mix(ModernTheme.Surface, ModernTheme.Danger, 0.2F)
            Case Else
                btn.BackColor = ModernTheme.Surface
                btn.ForeColor = ModernTheme.TextPrimary
                btn.FlatAppearance.BorderSize = 1
                btn.FlatAppearance.BorderColor = ModernTheme.BorderStrong
                btn.FlatAppearance.MouseOverBackColor = ModernTheme.SurfaceAlt
                btn.FlatAppearance.MouseDownBackColor = ModernTheme.AccentSoft
        End Select
    End Sub

    ''' <summary>
    ''' Restyles a form's toolbar (a WinForms ToolStrip) so it shares the modern look
    ''' of every other surface and button - role coloured text and a flat hover plate.
    ''' Items with a role and a caption are shown as text at a fixed toolbar size.
    ''' </summary>
    Private Shared Sub StyleToolbar(ByVal strip As ToolStrip)
        ' Only button kinds are recorded; the renderer receives this same dictionary, so items
        ' added later are missing from it.
        Dim roles As New Dictionary(Of ToolStripItem, ButtonRole)()
        For Each item As ToolStripItem In strip.Items
            If TypeOf item Is ToolStripButton OrElse TypeOf item Is ToolStripDropDownButton _
                OrElse TypeOf item Is ToolStripSplitButton Then
                roles(item) = RoleOf(item.Name, item.Text)
            End If
        Next
        ' With no buttons the strip keeps its original renderer and layout.
        If roles.Count = 0 Then Return

        strip.SuspendLayout()
        strip.GripStyle = ToolStripGripStyle.Hidden
        strip.BackColor = ModernTheme.Surface
        strip.ImageScalingSize = New Size(20, 20)
        strip.Padding = New Padding(8, 6, 8, 6)
        strip.Renderer = New ToolbarRenderer(roles)

        For Each kv As KeyValuePair(Of ToolStripItem, ButtonRole) In roles
            Dim item As ToolStripItem = kv.Key
            ' Every item gets the same font, padding and margin; items with a role
            ' and a caption then get a fixed height and at least the toolbar width.
            item.AutoSize = True
            item.Font = ModernTheme.GetFont(10, FontStyle.Bold)
            item.Padding = New Padding(14, 6, 14, 6)
            item.Margin = New Padding(4, 2, 4, 2)
            item.ImageScaling = ToolStripItemImageScaling.SizeToFit
            item.TextImageRelation = TextImageRelation.ImageBeforeText

            If kv.Value <> ButtonRole.None AndAlso Not String.IsNullOrWhiteSpace(item.Text) Then
                item.DisplayStyle = ToolStripItemDisplayStyle.Text
                Dim w As Integer = TextRenderer.MeasureText(item.Text, item.Font).Width
                item.AutoSize = False
                ' Example: text measuring 90 gives width 122; text measuring 50 gives the
                ' minimum 104. Height is always 38.
                item.Size = New Size(Math.Max(ToolbarButtonWidth, w + 32), ToolbarButtonHeight)
            ElseIf Not String.IsNullOrWhiteSpace(item.Text) Then
                item.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
            End If
        Next
        strip.ResumeLayout(True)
    End Sub

    ''' <summary>
    ''' Owner-draws a ToolStrip as a modern bar: a flat surface with a hair line at
    ''' the bottom, each button on a small rounded plate coloured by its role, and a
    ''' thin vertical line for separators.
    ''' </summary>
    Private NotInheritable Class ToolbarRenderer
        Inherits ToolStripProfessionalRenderer

        Private ReadOnly _roles As Dictionary(Of ToolStripItem, ButtonRole)

        Public Sub New(ByVal roles As Dictionary(Of ToolStripItem, ButtonRole))
            _roles = roles
            Me.RoundedEdges = False
        End Sub

        Private Function RoleFor(ByVal item As ToolStripItem) As ButtonRole
            Dim role As ButtonRole = ButtonRole.Secondary
            ' TryGetValue resets role to None when the item is missing, so both missing and
            ' None fall back to Secondary.
            If _roles.TryGetValue(item, role) AndAlso role <> ButtonRole.None Then Return role
            Return ButtonRole.Secondary
        End Function

        Protected Overrides Sub OnRenderToolStripBackground(ByVal e As ToolStripRenderEventArgs)
            Using b As New SolidBrush(ModernTheme.Surface)
                e.Graphics.FillRectangle(b, e.AffectedBounds)
            End Using
        End Sub

        Protected Overrides Sub OnRenderToolStripBorder(ByVal e As ToolStripRenderEventArgs)
            ' One hair line at the bottom separating the toolbar from the body.
            Using p As New Pen(ModernTheme.Border)
                e.Graphics.DrawLine(p, 0, e.ToolStrip.Height - 1, e.ToolStrip.Width, e.ToolStrip.Height - 1)
            End Using
        End Sub

        Protected Overrides Sub OnRenderButtonBackground(ByVal e As ToolStripItemRenderEventArgs)
            Dim item As ToolStripItem = e.Item
            Dim g As Graphics = e.Graphics
            ModernTheme.PrepareGraphics(g)
            ' Example: a 104 x 38 item gets a plate at (1,1) of 101 x 35.
            Dim plate As New Rectangle(1, 1, item.Width - 3, item.Height - 3)
            Dim hot As Boolean = item.Selected OrElse item.Pressed

            If Not item.Enabled Then
                ModernTheme.FillRounded(g, ModernTheme.SurfaceAlt, plate, 8)
                ModernTheme.DrawRounded(g, ModernTheme.Border, plate, 8, 1.0F)
            Else
                Select Case RoleFor(item)
                    Case ButtonRole.Danger
                        ModernTheme.FillRounded(g, If(hot, ModernTheme.Mix(ModernTheme.Surface, ModernTheme.Danger, 0.12F), ModernTheme.Mix(ModernTheme.Surface, ModernTheme.Danger, 0.05F)), plate, 8)
                        ModernTheme.DrawRounded(g, ModernTheme.Danger, plate, 8, 1.0F)
                    Case Else
                        ' Primary items also land here; the toolbar draws them like secondary
                        ' ones.
                        ModernTheme.FillRounded(g, If(item.Pressed, ModernTheme.AccentSoft, If(hot, ModernTheme.SurfaceAlt, ModernTheme.Surface)), plate, 8)
                        ModernTheme.DrawRounded(g, ModernTheme.BorderStrong, plate, 8, 1.0F)
                End Select
            End If
        End Sub

        Protected Overrides Sub OnRenderDropDownButtonBackground(ByVal e As ToolStripItemRenderEventArgs)
            OnRenderButtonBackground(e)
        End Sub

        Protected Overrides Sub OnRenderSplitButtonBackground(ByVal e As ToolStripItemRenderEventArgs)
            OnRenderButtonBackground(e)
        End Sub

        Protected Overrides Sub OnRenderItemText(ByVal e As ToolStripItemTextRenderEventArgs)
            ' Items not in the dictionary keep the base text colour.
            If _roles.ContainsKey(e.Item) Then
                If Not e.Item.Enabled Then
                    ' Disabled text is drawn here and the base call is skipped.
                    TextRenderer.DrawText(e.Graphics, e.Text, e.TextFont, e.TextRectangle, ModernTheme.TextSecondary, e.TextFormat)
                    Return
                End If
                Select Case RoleFor(e.Item)
                    Case ButtonRole.Danger
                        e.TextColor = ModernTheme.Danger
                    Case Else
                        e.TextColor = ModernTheme.TextPrimary
                End Select
            End If
            MyBase.OnRenderItemText(e)
        End Sub

        Protected Overrides Sub OnRenderSeparator(ByVal e As ToolStripSeparatorRenderEventArgs)
            ' A thin vertical line in the middle of the separator.
            Using p As New Pen(ModernTheme.Border)
                Dim x As Integer = e.Item.Width \ 2
                ' Inset 6 px from top and bottom.
                e.Graphics.DrawLine(p, x, 6, x, e.Item.Height - 6)
            End Using
        End Sub
    End Class
End Class
