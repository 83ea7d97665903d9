' Adapts the main form's shell to the window width. ApplyResponsiveLayout switches the sidebar
' between full width and an icon rail only when the compact state actually changes. On every call
' that gets past its early exits, it also resizes the error label, shows or hides the contact
' labels and repaints the header. ArrangeDockOrder fixes the z-order of the shell's docked
' children. SidebarBrand paints the logo badge and adds the title and edition text only in full
' mode.
Imports System.ComponentModel
Imports System.Threading
Imports GeneralApp

Partial Public Class Frm_Main
    Inherits Frm_Design

#Region "Enterprise shell — coordinator"

    ''' <summary>
    ''' Resolution-aware layout coordinator: collapses the sidebar to an icon rail on narrow windows.
    ''' </summary>
    Friend Sub ApplyResponsiveLayout()
        Try
            ' A minimized window would report a useless width and could flip the sidebar into
            ' compact mode, so both guards exit before any state changes.
            If WindowState = FormWindowState.Minimized Then Return
            Dim clientWidth As Integer = ClientSize.Width
            If Not (clientWidth > 0) Then Return
            Dim compact As Boolean = clientWidth < CompactBreakpoint
            ' The nullable cache makes the first call always apply a mode. Later calls resize the
            ' sidebar only on a transition across the breakpoint.
            If Not _compactApplied.HasValue OrElse Not (_compactApplied.Value = compact) Then
                _compactApplied = compact
                Panel2.Width = If(compact, CompactSidebarWidth, SidebarWidth)
                If _sidebarCaption IsNot Nothing Then _sidebarCaption.Visible = False
                If _sidebarBrand IsNot Nothing Then
                    _sidebarBrand.Compact = compact
                    _sidebarBrand.Height = If(compact, CompactSidebarWidth, 124)
                End If
                For Each navItem As ModernNavItem In _navItems
                    navItem.Compact = compact
                Next
            End If
            ' The label gets a third of the width, clamped to 200–470. For example, 900 gives 300,
            ' 1800 is capped at 470, and 450 is raised to 200.
            If lbl_Error IsNot Nothing Then lbl_Error.Width = Math.Max(200, Math.Min(470, clientWidth \ 3))
            Dim showContacts As Boolean = clientWidth >= 1150
            For Each contactLabel As Control In _contactLabels
                contactLabel.Visible = showContacts
            Next
            If _headerBar IsNot Nothing Then _headerBar.Invalidate()
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Name, "ApplyResponsiveLayout", ex)
        End Try
    End Sub

    ''' <summary>
    ''' WinForms lays out docked children starting from the highest child index, so the header is
    ''' placed first and Pnl_Main last.
    ''' </summary>
    Private Sub ArrangeDockOrder()
        SetIndexSafe(Pnl_Main, 0)
        SetIndexSafe(Panel2, 1)
        SetIndexSafe(_statusBar, 2)
        SetIndexSafe(MenuStrip1, 3)
        SetIndexSafe(_headerBar, 4)
    End Sub

    Private Sub SetIndexSafe(ctl As Control, index As Integer)
        If ctl Is Nothing OrElse ctl.Parent IsNot Me Then Return
        ' Clamping keeps the index valid when the form holds fewer children than the requested
        ' position.
        Me.Controls.SetChildIndex(ctl, Math.Min(index, Me.Controls.Count - 1))
    End Sub

#End Region

    Private NotInheritable Class SidebarBrand
        Inherits Panel

        Private _compact As Boolean

        Public Property Edition As String = String.Empty

        Public Property Compact As Boolean
            Get
                Return _compact
            End Get
            Set(value As Boolean)
                _compact = value
                ' Repaint immediately so toggling the mode switches between logo-only and full
                ' drawing.
                Me.Invalidate()
            End Set
        End Property

        Public Sub New()
            ' ResizeRedraw keeps the centred logo correct when the width changes, and double
            ' buffering avoids flicker.
            Me.SetStyle(ControlStyles.UserPaint Or ControlStyles.ResizeRedraw Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim g As Graphics = e.Graphics
            ModernTheme.PrepareGraphics(g)
            Dim logoSize As Integer
            Dim circle As Rectangle
            Dim logo As Image
            Dim textTop As Integer
            Using backBrush As New SolidBrush(Me.BackColor)
                g.FillRectangle(backBrush, Me.ClientRectangle)
            End Using
            logoSize = If(_compact, 52, 58)
            ' The logo is centred horizontally; a 200-pixel-wide panel with a 58-pixel logo gives
            ' X = 71.
            circle = New Rectangle((Me.Width - logoSize) \ 2, 12, logoSize, logoSize)
            Using shadowBrush As New SolidBrush(Color.FromArgb(40, 0, 0, 0))
                ' The same ellipse, shifted 3 pixels down, acts as a soft drop shadow behind the
                ' white disc.
                g.FillEllipse(shadowBrush, New Rectangle(circle.X, circle.Y + 3, logoSize, logoSize))
            End Using
            g.FillEllipse(Brushes.White, circle)
            logo = BrandAssets.LogoRound
            If logo IsNot Nothing Then
                g.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic
                g.DrawImage(logo, Rectangle.Inflate(circle, -1, -1))
            End If
            ' Compact mode draws only the logo, since the rail is too narrow for text.
            If _compact Then Return
            textTop = circle.Bottom + 4
            Using titleFont As Font = ModernTheme.GetFont(13.0F, FontStyle.Bold)
                TextRenderer.DrawText(g, "Cashpoint Pro", titleFont, New Rectangle(0, textTop, Me.Width, 24), Color.White, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
            End Using
            Using editionFont As Font = ModernTheme.GetFont(8.5F, FontStyle.Regular)
                TextRenderer.DrawText(g, Edition, editionFont, New Rectangle(0, textTop + 24, Me.Width, 18), ModernTheme.TextOnDarkMuted, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
            End Using
            Using linePen As New Pen(ModernTheme.Tint(Me.BackColor, 0.14F))
                ' A separator line runs along the bottom row, inset 18 pixels from each side.
                g.DrawLine(linePen, 18, Me.Height - 1, Me.Width - 18, Me.Height - 1)
            End Using
        End Sub
    End Class

End Class
