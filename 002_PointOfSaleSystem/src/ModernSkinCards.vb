Imports System.Runtime.InteropServices

''' <summary>
''' Modern skin helpers for the card layout, search box, and accent-bar tabs.
'''
'''  CARDS    - MakeCard/MakeAllCards paint a rounded surface with a hairline border
'''             behind every GroupBox, on the parent's colour; the title is drawn in the
'''             card's top-right corner next to a small accent bar.
'''  SEARCH   - MakeSearchBox turns a bare search TextBox into a rounded "pill" field: the
'''             box loses its border, and a rounded surface with a themed border and a
'''             magnifier -- accent on focus -- is painted behind it in its parent.
'''  TABS     - MakeFlatTabs owner-draws a flat, underline-style strip: content tabs on
'''             the canvas colour, the selected tab white with accent text and underline.
'''</summary>
Public NotInheritable Class ModernSkinCards

    ''' <summary>
    ''' Only shared members are used, so the class is never instantiated.
    ''' </summary>
    Private Sub New()
    End Sub

    'Tab strip height, also the room reserved for the magnifier in a search pill.
    Private Const SearchGutter As Integer = 34
    'Sets the placeholder (cue banner) text of an edit control.
    Private Const EM_SETCUEBANNER As Integer = &H1501

    ''' <summary>
    ''' Unicode marshalling passes the placeholder as a UTF-16 string, which EM_SETCUEBANNER
    ''' expects.
    ''' </summary>
    <DllImport("user32.dll", CharSet:=CharSet.Unicode)>
    Private Shared Function SendMessage(hWnd As IntPtr, msg As Integer, wParam As IntPtr, lParam As String) As IntPtr
    End Function

    ' ================= CARDS =================

    Private Shared ReadOnly _cardTitles As New Dictionary(Of GroupBox, String)()
    ''' <summary>
    ''' These maps hold the GroupBox strongly. Entries leave only through Card_Disposed.
    ''' </summary>
    Private Shared ReadOnly _cardFills As New Dictionary(Of GroupBox, Color)()
    Private Shared ReadOnly _cardRadii As New Dictionary(Of GroupBox, Integer)()

    ''' <summary>Converts a GroupBox into a rounded card on its parent's colour, with
    ''' its original title drawn in the card's top-right corner next to an accent bar.</summary>
    Public Shared Sub MakeCard(gb As GroupBox, Optional surface As Color = Nothing, Optional radius As Integer = 10)
        If gb Is Nothing Then Exit Sub

        ' The default Nothing arrives as Color.Empty and falls back to Surface. Color.Transparent
        ' is not Empty and is used as given.
        Dim fill As Color = If(surface.IsEmpty, ModernTheme.Surface, surface)
        ' The parent's colour is copied once so the corners outside the rounded fill blend in. A
        ' later parent colour change is not followed.
        gb.BackColor = If(gb.Parent IsNot Nothing, gb.Parent.BackColor, ModernTheme.Canvas)

        ModernTheme.EnableDoubleBuffer(gb)

        'The title is kept aside and drawn by Card_Paint instead of the system.
        Dim title As String = gb.Text

        ' Removing first keeps one Paint handler when MakeCard runs again on the same box.
        RemoveHandler gb.Paint, AddressOf Card_Paint
        AddHandler gb.Paint, AddressOf Card_Paint

        ' An empty Text stops the system from drawing the caption over the card.
        gb.Text = String.Empty
        _cardTitles(gb) = title
        _cardFills(gb) = fill
        _cardRadii(gb) = radius

        AddHandler gb.Disposed, AddressOf Card_Disposed

        gb.Invalidate()
    End Sub

    Private Shared Sub Card_Disposed(sender As Object, e As EventArgs)
        Dim gb As GroupBox = TryCast(sender, GroupBox)
        If gb Is Nothing Then Exit Sub
        _cardTitles.Remove(gb)
        _cardFills.Remove(gb)
        _cardRadii.Remove(gb)
    End Sub

    Private Shared Sub Card_Paint(sender As Object, e As PaintEventArgs)
        Dim gb As GroupBox = TryCast(sender, GroupBox)
        If gb Is Nothing Then Exit Sub
        Dim g As Graphics = e.Graphics
        ModernTheme.PrepareGraphics(g)

        ' These defaults apply when the box has no stored entry.
        Dim fill As Color = ModernTheme.Surface, radius As Integer = 10, title As String = String.Empty
        _cardFills.TryGetValue(gb, fill)
        _cardRadii.TryGetValue(gb, radius)
        _cardTitles.TryGetValue(gb, title)

        '-1 so the border's right and bottom edges stay inside the control.
        Dim rect As New Rectangle(0, 0, gb.Width - 1, gb.Height - 1)
        ' A zero-size box draws nothing.
        If rect.Width <= 0 OrElse rect.Height <= 0 Then Exit Sub

        ModernTheme.FillRounded(g, fill, rect, radius)
        ModernTheme.DrawRounded(g, ModernTheme.Border, rect, radius, 1.0F)

        'Card title
        If String.IsNullOrEmpty(title) Then Exit Sub
        Dim flags As TextFormatFlags = TextFormatFlags.SingleLine Or TextFormatFlags.NoPadding
        If gb.RightToLeft = RightToLeft.Yes Then flags = flags Or TextFormatFlags.RightToLeft
        Using titleFont As Font = ModernTheme.GetFont(9.0F, FontStyle.Bold)
            Dim sz As Size = TextRenderer.MeasureText(title, titleFont)
            ' The title's right edge sits 14px inside the card. On a card 300 wide (rect.Right
            ' 299) with a title 60 wide, the text spans 225 to 285 and the bar sits at x 215.
            Dim pillRight As Integer = rect.Right - 14, pillLeft As Integer = pillRight - sz.Width
            TextRenderer.DrawText(g, title, titleFont, New Rectangle(pillLeft, 3, sz.Width, sz.Height), ModernTheme.TextPrimary, flags) 'Text
            ' The bar is at least 6px tall.
            ModernTheme.FillRounded(g, ModernTheme.Accent, New Rectangle(pillLeft - 10, 5, 3, Math.Max(6, sz.Height - 4)), 2) 'Accent bar
        End Using
    End Sub

    ''' <summary>Recursively converts every GroupBox in (and below) the container into
    ''' a card.</summary>
    Public Shared Sub MakeAllCards(parent As Control, Optional radius As Integer = 10)
        If parent Is Nothing Then Exit Sub
        For Each ctl As Control In parent.Controls
            Dim gb As GroupBox = TryCast(ctl, GroupBox)
            ' Nothing becomes Color.Empty, so every card gets the Surface fill. Recursion
            ' continues inside group boxes, so nested ones become cards too.
            If gb IsNot Nothing Then MakeCard(gb, Nothing, radius)
            MakeAllCards(ctl, radius)
        Next
    End Sub

    ' ================= FLAT TABS =================

    '''<summary>Turns a tab strip into a flat owner-drawn strip: tab pages on the
    '''canvas colour, the selected tab white with bold accent text and an accent
    '''underline, the other tabs on the canvas with a hairline seam.</summary>
    Public Shared Sub MakeFlatTabs(tabs As TabControl)
        If tabs Is Nothing Then Exit Sub

        ' DrawItem is raised only in an owner-draw mode.
        tabs.DrawMode = TabDrawMode.OwnerDrawFixed
        tabs.SizeMode = TabSizeMode.Normal
        'Tabs are at least 130px wide and SearchGutter high.
        tabs.ItemSize = New Size(Math.Max(tabs.ItemSize.Width, 130), SearchGutter)
        tabs.Padding = New Point(14, 4)
        ModernTheme.EnableDoubleBuffer(tabs)

        RemoveHandler tabs.DrawItem, AddressOf Tabs_DrawItem
        AddHandler tabs.DrawItem, AddressOf Tabs_DrawItem

        ' Only pages present now are recoloured; pages added later keep their default.
        For Each page As TabPage In tabs.TabPages
            page.BackColor = ModernTheme.Canvas
            page.UseVisualStyleBackColor = False
        Next

        tabs.Invalidate()
    End Sub

    Private Shared Sub Tabs_DrawItem(sender As Object, e As DrawItemEventArgs)
        Dim tabs As TabControl = TryCast(sender, TabControl)
        ' Out-of-range indexes can arrive while pages are being added or removed.
        If tabs Is Nothing OrElse e.Index < 0 OrElse e.Index >= tabs.TabPages.Count Then Exit Sub
        Dim g As Graphics = e.Graphics
        ModernTheme.PrepareGraphics(g)
        Dim tabRect As Rectangle = tabs.GetTabRect(e.Index)
        Dim selected As Boolean = (tabs.SelectedIndex = e.Index)
        ' Mirror the background rectangle for a right-to-left layout
        Dim drawRect As Rectangle = tabRect
        ' In a mirrored layout the background rectangle is mirrored. For example, with a client
        ' width of 600, a tab at 0 to 130 is drawn at 470 to 600.
        If tabs.RightToLeftLayout AndAlso tabs.RightToLeft = RightToLeft.Yes _
            Then drawRect = New Rectangle(tabs.ClientSize.Width - tabRect.Right, tabRect.Y, tabRect.Width, tabRect.Height)

        ' Selected tab on the surface colour, the others on the canvas.
        Using bg As Brush = New SolidBrush(If(selected, ModernTheme.Surface, ModernTheme.Canvas))
            g.FillRectangle(bg, drawRect)
        End Using
        If selected Then
            Using accent As Brush = New SolidBrush(ModernTheme.Accent)
                ' The underline is 3px tall and inset 6px from each side.
                g.FillRectangle(accent, drawRect.X + 6, drawRect.Bottom - 3, drawRect.Width - 12, 3)
            End Using
        Else
            Using seam As New Pen(ModernTheme.Border)
                g.DrawLine(seam, drawRect.X, drawRect.Bottom - 1, drawRect.Right, drawRect.Bottom - 1)
            End Using
        End If

        Dim f As TextFormatFlags = TextFormatFlags.EndEllipsis Or TextFormatFlags.HorizontalCenter _
            Or TextFormatFlags.SingleLine Or TextFormatFlags.VerticalCenter
        If tabs.RightToLeft = RightToLeft.Yes Then f = f Or TextFormatFlags.RightToLeft
        Using tf As Font = ModernTheme.GetFont(9.75F, If(selected, FontStyle.Bold, FontStyle.Regular))
            TextRenderer.DrawText(g, tabs.TabPages(e.Index).Text, tf,
                New Rectangle(drawRect.X, drawRect.Y, drawRect.Width, drawRect.Height - 2),
                If(selected, ModernTheme.Accent, ModernTheme.TextSecondary), f)
        End Using
    End Sub


    ' ================= SEARCH "PILL" FIELDS =================

    Private Shared ReadOnly _searchPlaceholders As New Dictionary(Of TextBox, String)()

    '''<summary>Converts a bare search TextBox into a rounded pill field: the box
    '''loses its border, and a rounded surface with a themed border + magnifier is
    '''painted behind it in its parent.</summary>
    Public Shared Sub MakeSearchBox(txt As TextBox, placeholder As String)
        ' The pill is painted on the parent, so a box not yet parented is left unchanged.
        If txt Is Nothing OrElse txt.Parent Is Nothing Then Exit Sub

        txt.BorderStyle = BorderStyle.None
        txt.BackColor = ModernTheme.Surface
        txt.ForeColor = ModernTheme.TextPrimary
        txt.Font = ModernTheme.GetFont(10.5F, FontStyle.Regular)
        SetCueBanner(txt, placeholder)
        ' This map is what SearchHost_Paint walks, and it holds every search box on every host.
        _searchPlaceholders(txt) = placeholder

        Dim host As Control = txt.Parent
        ModernTheme.EnableDoubleBuffer(host)

        'The pill is painted by the parent.
        RemoveHandler host.Paint, AddressOf SearchHost_Paint
        ' Removing first keeps one Paint handler per host, even with several search boxes.
        AddHandler host.Paint, AddressOf SearchHost_Paint
        'Repaint the pill when focus or text changes.
        AddHandler txt.Enter, Sub()
                                  host.Invalidate()
                              End Sub
        AddHandler txt.Leave, Sub()
                                  host.Invalidate()
                              End Sub
        AddHandler txt.TextChanged, Sub()
                                        host.Invalidate()
                                    End Sub

        AddHandler txt.Disposed, AddressOf SearchBox_Disposed
        host.Invalidate()
    End Sub

    Private Shared Sub SearchBox_Disposed(sender As Object, e As EventArgs)
        Dim txt As TextBox = TryCast(sender, TextBox)
        If txt IsNot Nothing Then _searchPlaceholders.Remove(txt)
    End Sub

    Private Shared Sub SetCueBanner(txt As TextBox, placeholder As String)
        ' With an empty placeholder no cue banner is sent, but the pill is still painted.
        If String.IsNullOrEmpty(placeholder) Then Exit Sub
        ' Reading Handle would create the window early, so the message is deferred. The handler
        ' removes itself and runs once.
        If Not txt.IsHandleCreated Then
            Dim onHandleCreated As EventHandler = Nothing
            onHandleCreated = Sub(s As Object, e As EventArgs)
                                  RemoveHandler txt.HandleCreated, onHandleCreated
                                  SetCueBanner(txt, placeholder)
                              End Sub
            AddHandler txt.HandleCreated, onHandleCreated
        Else
            Try
                SendMessage(txt.Handle, EM_SETCUEBANNER, New IntPtr(1), placeholder)   ' 1 = stays visible while focused
            Catch ex As Exception
                PublicFunctions.Log_Error("ModernSkinCards", "SetCueBanner", ex)
            End Try
        End If
    End Sub

    Private Shared Sub SearchHost_Paint(sender As Object, e As PaintEventArgs)
        Dim host As Control = TryCast(sender, Control)
        If host Is Nothing Then Exit Sub
        Dim g As Graphics = e.Graphics
        ModernTheme.PrepareGraphics(g)
        For Each kvp As KeyValuePair(Of TextBox, String) In _searchPlaceholders
            Dim txt As TextBox = kvp.Key
            ' Only the visible boxes owned by this host are drawn; disposed ones are skipped.
            If txt Is Nothing OrElse txt.IsDisposed OrElse txt.Parent IsNot host OrElse Not txt.Visible Then Continue For
            Dim focused As Boolean = txt.Focused
            ' For example, a 200x20 box at (100, 20) gets a pill at (88, 13) sized 246x34. The
            ' extra SearchGutter on the right holds the magnifier.
            Dim pill As New Rectangle(txt.Left - 12, txt.Top - 7, txt.Width + 12 + SearchGutter, txt.Height + 14)
            'The pill behind the search box.
            ModernTheme.FillRounded(g, ModernTheme.Surface, pill, 8)
            ModernTheme.DrawRounded(g, If(focused, ModernTheme.Accent, ModernTheme.BorderStrong), pill, 8, If(focused, 1.8F, 1.0F))
            'Magnifier glyph at the pill's right end.
            Dim gx As Integer = pill.Right - 17, gy As Integer = pill.Top + pill.Height \ 2
            Using p As New Pen(If(focused, ModernTheme.Accent, ModernTheme.TextSecondary), 1.6F)
                g.DrawEllipse(p, gx - 6, gy - 7, 11, 11)
                g.DrawLine(p, gx + 4, gy + 4, gx + 8, gy + 8)
            End Using
        Next
    End Sub

End Class
