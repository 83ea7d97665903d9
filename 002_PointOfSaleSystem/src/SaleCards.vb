Imports System.Runtime.CompilerServices

''' <summary>
''' Look of the category and item cards of the sale screens (POS and purchase) and of their big
''' action buttons. A marked card has a 2 px accent border; hover only recolours an unmarked one.
''' </summary>
Public NotInheritable Class SaleCards

    Private Const Radius As Integer = 8

    ' The group-click action each category card was styled with, used by MarkGroup.
    Private Shared ReadOnly _groupClick As New ConditionalWeakTable(Of Button, EventHandler)

    Private Sub New()
    End Sub

    ''' <summary>Sizes the cards of the panel to the chosen button size (groups or items).</summary>
    Public Shared Sub Fit(panel As FlowLayoutPanel, isGroup As Boolean)
        If isGroup Then
            SaleButtons.Fit(panel, SaleButtons.GroupMinWidth(), SaleButtons.GroupHeight())
        Else
            SaleButtons.Fit(panel, SaleButtons.ItemMinWidth(), SaleButtons.ItemHeight())
        End If
    End Sub

    ''' <summary>Flat card with a hairline border and rounded corners kept through resizes.</summary>
    Public Shared Sub StyleSurface(b As Button)
        If b Is Nothing Then Return
        b.FlatStyle = FlatStyle.Flat
        b.FlatAppearance.BorderSize = 1
        b.FlatAppearance.BorderColor = ModernTheme.Border
        b.Cursor = Cursors.Hand
        Round(b)
        AddHandler b.Resize, Sub(s, e) Round(DirectCast(s, Button))
    End Sub

    ''' <summary>
    ''' Hover effect for a card. A category card also gets the selection mark on click, and a click
    ''' on its caption or picture runs groupClick with the card as sender (the card's Name is the
    ''' group ID, the child's is empty).
    ''' </summary>
    Public Shared Sub Style(b As Button, isGroup As Boolean, groupClick As EventHandler)
        If b Is Nothing Then Return
        Dim enter As EventHandler = Sub(s, e) If Not IsMarked(b) Then b.FlatAppearance.BorderColor = ModernTheme.Accent
        Dim leave As EventHandler = Sub(s, e) If Not IsMarked(b) Then b.FlatAppearance.BorderColor = ModernTheme.Border
        AddHandler b.MouseEnter, enter
        AddHandler b.MouseLeave, leave
        For Each child As Control In b.Controls
            AddHandler child.MouseEnter, enter
            AddHandler child.MouseLeave, leave
        Next
        If Not isGroup Then Return

        _groupClick.Remove(b)
        If groupClick IsNot Nothing Then _groupClick.Add(b, groupClick)
        AddHandler b.Click, Sub(s, e) MarkOnly(b)
        For Each child As Control In b.Controls
            AddHandler child.Click, AddressOf MarkGroup
        Next
    End Sub

    ''' <summary>
    ''' Marks the category card (sender or the card holding it) as the only selected one of its
    ''' panel and runs its group-click action, which shows that group's items.
    ''' </summary>
    Public Shared Sub MarkGroup(sender As Object, e As EventArgs)
        Dim card = CardOf(sender)
        If card Is Nothing Then Return
        MarkOnly(card)
        Dim action As EventHandler = Nothing
        If _groupClick.TryGetValue(card, action) Then action(card, e)
    End Sub

    ''' <summary>Sets or clears the selected look of an item card.</summary>
    Public Shared Sub MarkItem(card As Button, selected As Boolean)
        If card Is Nothing OrElse card.IsDisposed Then Return
        card.FlatAppearance.BorderSize = If(selected, 2, 1)
        card.FlatAppearance.BorderColor = If(selected, ModernTheme.Accent, ModernTheme.Border)
    End Sub

    ''' <summary>
    ''' Big touch button: icon above the caption, filled with fill (Color.Empty: plain surface).
    ''' </summary>
    Public Shared Sub ActionButton(b As Button, icon As LineIcons.Kind, caption As String, fill As Color)
        If b Is Nothing Then Return
        Dim filled = Not fill.IsEmpty
        Dim back = If(filled, fill, ModernTheme.Surface)
        Dim fore = If(filled, ModernTheme.OnColor(fill), ModernTheme.TextPrimary)
        b.FlatStyle = FlatStyle.Flat
        b.FlatAppearance.BorderSize = If(filled, 0, 1)
        b.FlatAppearance.BorderColor = ModernTheme.Border
        b.FlatAppearance.MouseOverBackColor = If(filled, ModernTheme.Shade(fill, 0.1F), ModernTheme.SurfaceAlt)
        b.FlatAppearance.MouseDownBackColor = If(filled, ModernTheme.Shade(fill, 0.2F), ModernTheme.Border)
        b.UseVisualStyleBackColor = False
        b.BackColor = back
        b.ForeColor = fore
        b.BackgroundImage = Nothing
        b.Font = ModernTheme.GetFont(10.0F, FontStyle.Bold)
        b.Text = caption
        b.Image = LineIcons.Get_(icon, 24, fore)
        b.ImageAlign = ContentAlignment.TopCenter
        b.TextAlign = ContentAlignment.BottomCenter
        b.TextImageRelation = TextImageRelation.ImageAboveText
        b.Cursor = Cursors.Hand
    End Sub

    Private Shared Function IsMarked(b As Button) As Boolean
        Return b.FlatAppearance.BorderSize >= 2
    End Function

    Private Shared Function CardOf(sender As Object) As Button
        Dim c = TryCast(sender, Control)
        While c IsNot Nothing AndAlso Not TypeOf c Is Button
            c = c.Parent
        End While
        Return TryCast(c, Button)
    End Function

    Private Shared Sub MarkOnly(card As Button)
        If card.Parent Is Nothing Then
            MarkItem(card, True)
            Return
        End If
        For Each other As Button In card.Parent.Controls.OfType(Of Button)()
            MarkItem(other, ReferenceEquals(other, card))
        Next
    End Sub

    Private Shared Sub Round(b As Button)
        If b.Width <= 0 OrElse b.Height <= 0 Then Return
        Dim old = b.Region
        Using path = ModernTheme.RoundedPath(New Rectangle(0, 0, b.Width, b.Height), Radius)
            b.Region = New Region(path)
        End Using
        If old IsNot Nothing Then old.Dispose()
    End Sub

End Class
