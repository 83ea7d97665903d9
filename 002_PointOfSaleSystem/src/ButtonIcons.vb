' Adds action icons to the buttons and tool-strip buttons of a form. It first works out an action
' from a button's text and then its name. Apply walks the control tree from a root control. Plain
' buttons get a coloured icon placed before their text. Tool-strip buttons get a single bitmap
' that joins the icon and the text, and each strip is then sized to equal button widths. Weak
' tables record which controls to skip, which strip buttons have an icon, and which bitmaps this
' class created, so later passes and text changes can redraw those bitmaps and dispose of them.
Imports System.Text.RegularExpressions
Imports System.Runtime.CompilerServices

Public NotInheritable Class ButtonIcons

    Public Enum Action
        None = 0
        Add = 1
        Edit = 2
        Delete = 3
        Refresh = 4
        Save = 5
        Cancel = 6
        Print = 7
        Search = 8
    End Enum

    Private Const IconSize As Integer = 18
    Private Const FaceGap As Integer = 5
    Private Const StripIconSize As Integer = 20

    ''' <summary>
    ''' Forms whose type name is in this set are left untouched by Apply. The name comparison
    ''' ignores case.
    ''' </summary>
    Private Shared ReadOnly SkipScreens As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
        "Frm_SalesPOS", "Frm_Sales", "Frm_TabletSales", "Frm_CustomerScreen", "Frm_KeyPad",
        "Frm_Message", "Frm_Welcome", "Frm_Subscription", "Frm_Main"}

    ''' <summary>
    ''' Controls that are already styled, or that should not be styled. The weak table does not keep
    ''' a control alive, so entries go away with their controls.
    ''' </summary>
    Private Shared ReadOnly _keep As New ConditionalWeakTable(Of Object, Object)

    Private Shared ReadOnly _sideTips As New ToolTip()

    ''' <summary>
    ''' Maps each styled strip button to its plain icon. The text change handler uses it to redraw
    ''' the button, and EqualizeStrip uses it to find the buttons it should size.
    ''' </summary>
    Private Shared ReadOnly _faces As New System.Runtime.CompilerServices.ConditionalWeakTable(Of ToolStripButton, Bitmap)

    ''' <summary>
    ''' Bitmaps built by ComposeFace. Only images found here are disposed of, so an image set by
    ''' other code is never freed by this class.
    ''' </summary>
    Private Shared ReadOnly _composed As New ConditionalWeakTable(Of Image, Object)

    ''' <summary>
    ''' Checked in this order by Recognize, and the first word that the label starts with wins. For
    ''' example, the label "Delete Item" resolves to Delete before the Edit rule is tried.
    ''' </summary>
    Private Shared ReadOnly TextRules As (Action, String())() = {
        (Action.Delete, {UiText.T("حذف"), "Delete", "Remove"}),
        (Action.Edit, {UiText.T("تعديل"), "Edit", "Update"}),
        (Action.Save, {UiText.T("حفظ"), "Save"}),
        (Action.Add, {UiText.T("اضافة"), UiText.T("إضافة"), UiText.T("أضف"), UiText.T("اضف"), UiText.T("جديد"), "Add", "New"}),
        (Action.Refresh, {UiText.T("تحديث"), "Refresh"}),
        (Action.Print, {UiText.T("طباعة"), UiText.T("طباعه"), "Print"}),
        (Action.Search, {UiText.T("بحث"), "Search", "Find"}),
        (Action.Cancel, {UiText.T("الغاء"), UiText.T("إلغاء"), "Cancel"})}

    ''' <summary>
    ''' Used only when no text rule matches. Each pattern is anchored at the start of the control
    ''' name, with an optional underscore after the btn/cmd prefix, so both "btnSave" and "cmd_Save"
    ''' match Save.
    ''' </summary>
    Private Shared ReadOnly NameRules As (Action, Regex)() = {
        (Action.Delete, New Regex("^(btn|cmd)_?(delete|remove)", RegexOptions.IgnoreCase)),
        (Action.Edit, New Regex("^(btn|cmd)_?(edit|update|modify)", RegexOptions.IgnoreCase)),
        (Action.Save, New Regex("^(btn|cmd)_?save", RegexOptions.IgnoreCase)),
        (Action.Add, New Regex("^(btn|cmd)_?(add|new|insert)", RegexOptions.IgnoreCase)),
        (Action.Refresh, New Regex("^(btn|cmd)_?(refresh|reload)", RegexOptions.IgnoreCase)),
        (Action.Print, New Regex("^(btn|cmd)_?print", RegexOptions.IgnoreCase)),
        (Action.Search, New Regex("^(btn|cmd)_?(search|find)", RegexOptions.IgnoreCase)),
        (Action.Cancel, New Regex("^(btn|cmd)_?cancel|^cancel$", RegexOptions.IgnoreCase))}

    ''' <summary>
    ''' Labels equal to one of these words are never given an icon, even when the control name would
    ''' match a rule.
    ''' </summary>
    Private Shared ReadOnly ExitWords As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
        UiText.T("خروج"), UiText.T("اغلاق"), UiText.T("إغلاق"), "Exit", "Close", "X", "×"}

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Marks an item so that StyleButton and StyleStripButton skip it. Calling it twice is
    ''' harmless, because ConditionalWeakTable.Add would throw on a duplicate key.
    ''' </summary>
    Public Shared Sub Keep(item As Object)
        If item Is Nothing OrElse IsKept(item) Then Return
        _keep.Add(item, Nothing)
    End Sub

    Public Shared Function IsKept(item As Object) As Boolean
        Dim tag As Object = Nothing
        Return _keep.TryGetValue(item, tag)
    End Function

    ''' <summary>
    ''' Does nothing for a null or disposed root, or for a form listed in SkipScreens. Any exception
    ''' during the walk is logged under the root's name and is not rethrown.
    ''' </summary>
    Public Shared Sub Apply(root As Control)
        If root Is Nothing OrElse root.IsDisposed Then Return
        Dim frm = TryCast(root, Form)
        If frm IsNot Nothing AndAlso SkipScreens.Contains(frm.GetType().Name) Then Return
        Try
            Walk(root)
        Catch ex As Exception
            PublicFunctions.Log_Error(root.Name, "ButtonIcons.Apply", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Recurses into every container except nested forms. Menu and status strips are skipped, so
    ''' only ordinary tool strips get composed faces. A strip is equalized after all its buttons
    ''' have been styled.
    ''' </summary>
    Private Shared Sub Walk(parent As Control)
        For Each child As Control In parent.Controls
            Dim btn = TryCast(child, Button)
            If btn IsNot Nothing Then
                StyleButton(btn)
            Else
                Dim strip = TryCast(child, ToolStrip)
                If strip IsNot Nothing AndAlso Not TypeOf strip Is MenuStrip AndAlso Not TypeOf strip Is StatusStrip Then
                    For Each item As ToolStripItem In strip.Items
                        Dim tb = TryCast(item, ToolStripButton)
                        If tb IsNot Nothing Then StyleStripButton(tb)
                    Next
                    EqualizeStrip(strip)
                End If
            End If
            If child.HasChildren AndAlso Not TypeOf child Is Form Then Walk(child)
        Next
    End Sub

    ''' <summary>
    ''' A side add button is small (at most 64 by 48 pixels), is named with the Btn_add prefix, and
    ''' has no visible text after Clean.
    ''' </summary>
    Private Shared Function IsSideAddButton(btn As Button) As Boolean
        If btn.Name Is Nothing OrElse Not btn.Name.StartsWith("Btn_add", StringComparison.OrdinalIgnoreCase) Then Return False
        If btn.Width > 64 OrElse btn.Height > 48 Then Return False
        Return Clean(btn.Text).Length = 0
    End Function

    Private Shared Sub StyleSideAdd(btn As Button)
        btn.BackgroundImage = Nothing
        btn.Text = String.Empty
        btn.FlatStyle = FlatStyle.Flat
        btn.UseVisualStyleBackColor = False
        btn.BackColor = ModernTheme.Surface
        btn.FlatAppearance.BorderSize = 1
        btn.FlatAppearance.BorderColor = ModernTheme.Border
        btn.FlatAppearance.MouseOverBackColor = ModernTheme.AccentSoft
        btn.FlatAppearance.MouseDownBackColor = ModernTheme.AccentSoft
        ' The icon size is clamped to the range 14 to 20. A button 30 pixels high gives 22, which
        ' is capped to 20. A button 18 pixels high gives 10, which is raised to 14.
        btn.Image = LineIcons.Get_(LineIcons.Kind.Add, Math.Max(14, Math.Min(StripIconSize, btn.Height - 8)), ModernTheme.Accent)
        btn.ImageAlign = ContentAlignment.MiddleCenter
        btn.Cursor = Cursors.Hand
        If String.IsNullOrEmpty(btn.AccessibleName) Then btn.AccessibleName = "إضافة"
        If String.IsNullOrEmpty(_sideTips.GetToolTip(btn)) Then _sideTips.SetToolTip(btn, UiText.T("إضافة"))
        ' Marks the button as kept so later Apply passes do not restyle it.
        Keep(btn)
    End Sub

    Private Shared Sub StyleButton(btn As Button)
        If IsKept(btn) Then Return

        If IsSideAddButton(btn) Then
            StyleSideAdd(btn)
            Return
        End If

        Dim label As String = Clean(btn.Text)
        ' Buttons with no text, with a background image, or with no recognised action keep their
        ' look.
        If label.Length = 0 Then Return
        If btn.BackgroundImage IsNot Nothing Then Return
        Dim act As Action = Recognize(btn.Name, label)
        If act = Action.None Then Return
        ' The button must fit its text plus the icon plus 22 pixels of margin. A caption 60 pixels
        ' wide needs a button at least 100 pixels wide, otherwise no icon is added.
        Dim textW As Integer = TextRenderer.MeasureText(btn.Text, btn.Font).Width + IconSize + 22
        If btn.Width < textW Then Return
        ' Only a fully opaque, dark background (luminance below 0.45) gets a white icon. Every
        ' other background gets the action's colour.
        Dim dark As Boolean = btn.BackColor.A = 255 AndAlso ModernTheme.Luminance(btn.BackColor) < 0.45F
        btn.Image = LineIcons.Get_(IconOf(act), IconSize, If(dark, Color.White, ColorOf(act)))
        btn.ImageAlign = ContentAlignment.MiddleCenter
        btn.TextAlign = ContentAlignment.MiddleCenter
        btn.TextImageRelation = TextImageRelation.ImageBeforeText
    End Sub

    Private Shared Sub StyleStripButton(tb As ToolStripButton)
        If IsKept(tb) Then Return
        Dim label As String = Clean(tb.Text)
        If label.Length = 0 Then Return
        Dim act As Action = Recognize(tb.Name, label)
        If act = Action.None Then Return

        Dim icon As Bitmap = LineIcons.Get_(IconOf(act), StripIconSize, ColorOf(act))
        Dim registered As Bitmap = Nothing
        ' The handlers are attached only the first time a button is seen. Later passes therefore
        ' neither stack handlers nor replace the stored icon.
        If Not _faces.TryGetValue(tb, registered) Then
            _faces.Add(tb, icon)
            AddHandler tb.TextChanged, AddressOf OnFaceSourceChanged
            AddHandler tb.Disposed, AddressOf OnFaceOwnerDisposed
        End If

        tb.ImageScaling = ToolStripItemImageScaling.None
        ' Shows the image only, because Paint draws the text into the image itself.
        tb.DisplayStyle = ToolStripItemDisplayStyle.Image
        tb.ImageAlign = ContentAlignment.MiddleCenter
        tb.Padding = New Padding(10, 3, 10, 3)
        Paint(tb, icon)
    End Sub

    ''' <summary>
    ''' When a strip button is disposed, its composed face is disposed too, but only if ComposeFace
    ''' created it.
    ''' </summary>
    Private Shared Sub OnFaceOwnerDisposed(sender As Object, e As EventArgs)
        Dim tb = TryCast(sender, ToolStripButton)
        If tb Is Nothing Then Return
        Dim face As Image = tb.Image
        If face IsNot Nothing AndAlso _composed.Remove(face) Then face.Dispose()
    End Sub

    ''' <summary>
    ''' The text is drawn into the bitmap, so a text change needs a new face. The strip is then
    ''' equalized again because the new face may be wider.
    ''' </summary>
    Private Shared Sub OnFaceSourceChanged(sender As Object, e As EventArgs)
        Dim tb = TryCast(sender, ToolStripButton)
        Dim icon As Bitmap = Nothing
        If tb Is Nothing OrElse Not _faces.TryGetValue(tb, icon) Then Return
        Paint(tb, icon)
        If tb.Owner IsNot Nothing Then EqualizeStrip(tb.Owner)
    End Sub

    Private Shared Sub Paint(tb As ToolStripButton, icon As Bitmap)
        Dim plain As Image = tb.Image
        ' Very light text colours (luminance above 0.75) are replaced with the theme's primary
        ' text colour, so the text stays readable on the face bitmap.
        Dim fg As Color = If(ModernTheme.Luminance(tb.ForeColor) > 0.75F,
                             ModernTheme.TextPrimary, tb.ForeColor)
        tb.Image = ComposeFace(icon, tb.Text.Replace("&", String.Empty).Trim(), tb.Font, fg,
                               tb.RightToLeft = RightToLeft.Yes)
        ' The previous face is disposed after the new one is set. This happens only when
        ' ComposeFace made it, and only when it is not the plain icon.
        If plain IsNot Nothing AndAlso plain IsNot icon AndAlso _composed.Remove(plain) Then plain.Dispose()
    End Sub

    Private Shared Function ComposeFace(icon As Bitmap, text As String, font As Font, color As Color, rtl As Boolean) As Bitmap
        ' The typographic format removes the default padding. NoWrap and clearing LineLimit keep
        ' the text on one line, so the measured width matches the drawn width.
        Using fmt As StringFormat = DirectCast(StringFormat.GenericTypographic.Clone(), StringFormat)
            fmt.FormatFlags = (fmt.FormatFlags And Not StringFormatFlags.LineLimit) Or StringFormatFlags.NoWrap
            fmt.LineAlignment = StringAlignment.Center
            If rtl Then fmt.FormatFlags = fmt.FormatFlags Or StringFormatFlags.DirectionRightToLeft

            Dim measured As SizeF
            Using probe As New Bitmap(1, 1)
                Using g As Graphics = Graphics.FromImage(probe)
                    g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
                    measured = g.MeasureString(text, font, PointF.Empty, fmt)
                End Using
            End Using

            ' One extra pixel of width keeps the antialiased last glyph from being clipped. The
            ' canvas height is the font line height.
            Dim canvasW As Integer = CInt(Math.Ceiling(measured.Width)) + 1
            Dim canvasH As Integer = CInt(Math.Ceiling(font.GetHeight()))
            Dim inkTop As Integer = 0, inkBottom As Integer = canvasH - 1
            Using canvas As New Bitmap(canvasW, canvasH)
                Using g As Graphics = Graphics.FromImage(canvas)
                    g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
                    g.DrawString(text, font, Brushes.Black, New RectangleF(0, 0, canvasW, canvasH), fmt)
                    ' Finds the rows that actually contain ink, so the text can be centred by its
                    ' visible glyphs and not by the font's line box.
                    InkRows(canvas, inkTop, inkBottom)
                End Using
            End Using

            Dim inkH As Integer = inkBottom - inkTop + 1
            Dim faceH As Integer = Math.Max(icon.Height, inkH + 2)
            Dim faceW As Integer = icon.Width + FaceGap + canvasW
            ' For example, with faceH 20 and ink in rows 3 to 14, the shift is 10 minus 9, which
            ' is 1. The text is drawn one pixel lower so that its ink sits in the middle.
            Dim yShift As Single = faceH / 2.0F - (inkTop + inkBottom + 1) / 2.0F

            Dim face As New Bitmap(faceW, faceH)
            Using fg As Graphics = Graphics.FromImage(face)
                fg.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
                ' In right-to-left mode the icon sits at the right edge and the text starts at 0.
                ' Otherwise the icon comes first and the text follows after FaceGap.
                Dim iconX As Integer = If(rtl, faceW - icon.Width, 0)
                Dim textX As Integer = If(rtl, 0, icon.Width + FaceGap)
                fg.DrawImage(icon, iconX, (faceH - icon.Height) \ 2, icon.Width, icon.Height)
                Using brush As New SolidBrush(color)
                    fg.DrawString(text, font, brush, New RectangleF(textX, yShift, canvasW, canvasH), fmt)
                End Using
            End Using
            _composed.Add(face, Nothing)
            Return face
        End Using
    End Function

    ''' <summary>
    ''' Returns the first and last rows that have a pixel with alpha above 60. The inner loop stops
    ''' at the first such pixel in each row. If no row has ink, top and bottom keep the values the
    ''' caller passed in.
    ''' </summary>
    Private Shared Sub InkRows(bmp As Bitmap, ByRef top As Integer, ByRef bottom As Integer)
        Dim first As Integer = -1
        Dim last As Integer = -1
        For y As Integer = 0 To bmp.Height - 1
            For x As Integer = 0 To bmp.Width - 1
                If bmp.GetPixel(x, y).A > 60 Then
                    If first < 0 Then first = y
                    last = y
                    Exit For
                End If
            Next
        Next
        If first >= 0 Then
            top = first
            bottom = last
        End If
    End Sub

    ''' <summary>
    ''' Only strip buttons recorded in _faces are sized. AutoSize is switched on first so
    ''' GetPreferredSize reports each button's natural size. Then every button gets the largest
    ''' width and height. A strip with fewer than two such buttons is left as it is.
    ''' </summary>
    Private Shared Sub EqualizeStrip(strip As ToolStrip)
        Dim btnList As New List(Of ToolStripButton)
        Dim width As Integer = 0
        Dim height As Integer = 0
        For Each item As ToolStripItem In strip.Items
            Dim tb = TryCast(item, ToolStripButton)
            Dim face As Bitmap = Nothing
            If tb Is Nothing OrElse Not _faces.TryGetValue(tb, face) Then Continue For
            btnList.Add(tb)
            tb.AutoSize = True
            Dim natural = tb.GetPreferredSize(Size.Empty)
            width = Math.Max(width, natural.Width)
            ' The height also takes the button's current height, so equalizing never makes a
            ' button shorter than it is now.
            height = Math.Max(height, Math.Max(natural.Height, tb.Height))
        Next
        If btnList.Count < 2 Then Return
        For Each tb As ToolStripButton In btnList
            tb.AutoSize = False
            tb.Size = New Size(width, height)
        Next
    End Sub

    ''' <summary>
    ''' The cleaned text is checked first: exit words return None, then the text rules apply. The
    ''' name patterns are used only when the text gives no match. A null name is treated as empty.
    ''' </summary>
    Public Shared Function Recognize(name As String, text As String) As Action
        Dim label As String = Clean(text)
        If ExitWords.Contains(label) Then Return Action.None

        For Each rule In TextRules
            For Each word As String In rule.Item2
                If label.StartsWith(word, StringComparison.OrdinalIgnoreCase) Then Return rule.Item1
            Next
        Next

        Dim n As String = If(name, String.Empty)
        For Each rule In NameRules
            If rule.Item2.IsMatch(n) Then Return rule.Item1
        Next
        Return Action.None
    End Function

    Private Shared Function Clean(text As String) As String
        ' Removes tatweel characters and mnemonic ampersands, then trims, so "&Save " compares as
        ' "Save".
        Return (If(text, String.Empty)).Replace("ـ", String.Empty).Replace("&", String.Empty).Trim()
    End Function

    Private Shared Function IconOf(act As Action) As LineIcons.Kind
        Select Case act
            Case Action.Add : Return LineIcons.Kind.Add
            Case Action.Edit : Return LineIcons.Kind.Edit
            Case Action.Delete : Return LineIcons.Kind.Trash
            Case Action.Refresh : Return LineIcons.Kind.Refresh
            Case Action.Save : Return LineIcons.Kind.Save
            Case Action.Cancel : Return LineIcons.Kind.Cancel
            Case Action.Print : Return LineIcons.Kind.Print
            ' Search and any other unmatched action fall through to the search icon.
            Case Else : Return LineIcons.Kind.Search
        End Select
    End Function

    Public Shared Function ColorOf(act As Action) As Color
        Select Case act
            Case Action.Add : Return Color.FromArgb(22, 140, 74)
            Case Action.Edit : Return Color.FromArgb(37, 99, 235)
            Case Action.Delete : Return Color.FromArgb(214, 48, 49)
            Case Action.Refresh : Return Color.FromArgb(71, 105, 145)
            Case Action.Save : Return Color.FromArgb(21, 101, 56)
            ' Cancel, Print, Search and None all share this grey.
            Case Else : Return Color.FromArgb(82, 96, 115)
        End Select
    End Function

End Class
