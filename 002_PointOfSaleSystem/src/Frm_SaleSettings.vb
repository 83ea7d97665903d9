''' <summary>
''' Shows a borderless launcher dialog with four painted tiles that open the appointment, delivery
''' and expense screens from the sale screen. The constructor builds the layout right after the
''' designer controls exist, and it reuses those buttons so their Click handlers stay wired. The
''' caller sets CustomerID and TotalAppointmentMinute before showing the form, and the appointment
''' handlers pass them on to Frm_Appointment. When that dialog returns OK, the handlers set
''' IsAppointment to -1 and, for a new booking, AppointmentMasterID, for the caller to read after
''' this form closes.
''' </summary>
Public Class Frm_SaleSettings
    ''' <summary>
    ''' Passed unchanged to both appointment screens; it stays 0 until the caller sets it.
    ''' </summary>
    Public Property CustomerID As Integer = 0
    Public Property DtDetailsInvoice As New DataTable
    ''' <summary>
    ''' Starts at 0 and becomes -1 only when an appointment dialog closes with OK; nothing here
    ''' resets it.
    ''' </summary>
    Public Property IsAppointment As Double = 0
    Public Property TotalAppointmentMinute As Boolean = False
    ''' <summary>
    ''' Stays 0 unless a new booking ends with OK.
    ''' </summary>
    Public Property AppointmentMasterID As Integer = 0

#Region "Screen Style"
    ' ---------------------------------------------------------- MODERN SCREEN STYLE

    Private Sub ApplySettingsDesign()
        Try
            ScreenStyle.MarkEmbedded(Me)
            ModernTheme.LoadAccentFromSettings(Convert.ToString(My.Settings("SystemColor")))
            ' Suspending layout makes the many property changes below cause a single relayout at
            ' ResumeLayout(True).
            Me.SuspendLayout()

            Me.FormBorderStyle = FormBorderStyle.FixedSingle
            Me.ControlBox = False
            Me.Text = String.Empty
            Me.StartPosition = FormStartPosition.CenterScreen
            Me.ClientSize = New Size(640, 380)
            Me.BackColor = ModernTheme.Canvas
            ' KeyPreview lets the form's KeyDown handler see Escape even when a tile button holds
            ' focus.
            Me.KeyPreview = True
            lbl_Error.Visible = False

            ' Header bar (title + close button) -------------------------------------------
            Dim hdr As New Panel With {.Dock = DockStyle.Top, .Height = 58, .BackColor = ModernTheme.Surface}
            Label19.Parent = hdr
            Label19.Dock = DockStyle.Fill
            Label19.BackColor = ModernTheme.Surface
            Label19.ForeColor = ModernTheme.TextPrimary
            Label19.Font = ModernTheme.GetFont(15, FontStyle.Bold)
            Label19.TextAlign = ContentAlignment.MiddleLeft
            Label19.Padding = New Padding(16, 0, 16, 0)
            Btn_CloseSol.Parent = hdr
            Btn_CloseSol.Dock = DockStyle.Left
            Btn_CloseSol.Width = 58
            Btn_CloseSol.BackgroundImage = Nothing
            Btn_CloseSol.Image = Nothing
            Btn_CloseSol.Text = "✕"
            Btn_CloseSol.Font = ModernTheme.GetFont(13, FontStyle.Bold)
            Btn_CloseSol.FlatStyle = FlatStyle.Flat
            Btn_CloseSol.FlatAppearance.BorderSize = 0
            Btn_CloseSol.FlatAppearance.MouseOverBackColor = ModernTheme.Mix(ModernTheme.Surface, ModernTheme.Danger, 0.14F)
            Btn_CloseSol.BackColor = ModernTheme.Surface
            Btn_CloseSol.ForeColor = ModernTheme.TextSecondary
            Btn_CloseSol.Cursor = Cursors.Hand
            ' Brought to the front so it docks last and fills the space the 58-pixel close button
            ' leaves, instead of sliding under it.
            Label19.BringToFront()

            ' Four equal action tiles -----------------------------------------------------
            Dim grid As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2, .RowCount = 2,
                .Padding = New Padding(14), .BackColor = ModernTheme.Canvas}
            grid.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50)) : grid.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50))
            grid.RowStyles.Add(New RowStyle(SizeType.Percent, 50)) : grid.RowStyles.Add(New RowStyle(SizeType.Percent, 50))
            grid.Controls.Add(Tile(Btn_Bookanappointment, LineIcons.Kind.Calendar, UiText.T("حجز موعد"), UiText.T("موعد جديد لعميل الفاتورة")), 0, 0)
            grid.Controls.Add(Tile(Btn_FolowAppointment, LineIcons.Kind.CalendarCheck, UiText.T("متابعة المواعيد"), UiText.T("عرض المواعيد وتعديلها")), 1, 0)
            grid.Controls.Add(Tile(Btn_Delivery, LineIcons.Kind.Delivery, UiText.T("التوصيل"), UiText.T("طلبات التوصيل والسائقون")), 0, 1)
            grid.Controls.Add(Tile(Btn_Expense, LineIcons.Kind.Cash, UiText.T("المصروفات"), UiText.T("تسجيل مصروف من الصندوق")), 1, 1)

            ' Dock-order discipline: <Fill> first, then <Top ... or Left ...> — otherwise the Fill + Top overlap.
            Me.Controls.Add(grid)
            Me.Controls.Add(hdr)
            ' WinForms docks controls from the back of the z-order to the front, so bringing the
            ' grid to the front makes it dock after the header and fill only the area below the
            ' bar.
            grid.BringToFront()
            Me.ResumeLayout(True)

            AddHandler Me.KeyDown,
                Sub(s, e)
                    If e.KeyCode = Keys.Escape Then Me.Close()
                End Sub
            UiFx.FadeOnShow(Me)
        Catch ex As Exception
            ' Layout may have been suspended when the exception hit, so resuming here keeps the
            ' form from staying frozen; the error is logged and the form still opens with whatever
            ' styling was applied.
            Me.ResumeLayout(True)
            PublicFunctions.Log_Error(Me.Name, "ApplySettingsDesign", ex)
        End Try
    End Sub

    ''' <summary>Restyles an existing action button (kept on Me so the Click handlers
    ''' survive) as a borderless, self-painted "quick launcher" tile: a line icon
    ''' in an accent-tinted circle on the right, a bold title with a one-line
    ''' subtitle below it, and a smooth accent glow on hover. The button itself is
    ''' returned, docked to fill its grid cell.</summary>
    Private Shared Function Tile(b As Button, icon As LineIcons.Kind,
                                 title As String, subtitle As String) As Button
        ' Detaching from the designer's container lets the grid become the new parent when the
        ' caller adds the tile; the same Button object keeps its Handles-bound Click handler.
        b.Parent = Nothing
        b.Anchor = AnchorStyles.Top Or AnchorStyles.Left
        b.Dock = DockStyle.Fill
        b.Margin = New Padding(6)
        b.BackgroundImage = Nothing
        b.Image = Nothing
        b.Text = String.Empty
        b.FlatStyle = FlatStyle.Flat
        b.FlatAppearance.BorderSize = 0
        b.BackColor = ModernTheme.Canvas
        b.Cursor = Cursors.Hand

        ' All three handlers below capture glow, so painting always sees the latest tween value: 0
        ' is idle and 1 is full hover.
        Dim glow = 0.0F
        Dim setGlow As Action(Of Single) = Sub(target As Single)
                                               Dim from = glow
                                               ' Each step sets glow = from + (target - from) * t.
                                               ' For example, leaving mid-hover at 0.4 with t = 0.5
                                               ' gives 0.2, and starting from the current glow
                                               ' avoids a jump when hover flips mid-tween.
                                               UiFx.Tween(b, 120, Sub(t As Single)
                                                                      glow = from + (target - from) * t
                                                                      b.Invalidate()
                                                                  End Sub, Nothing)
                                           End Sub
        AddHandler b.MouseEnter, Sub() setGlow(1.0F)
        AddHandler b.MouseLeave, Sub() setGlow(0.0F)
        AddHandler b.Paint, Sub(s, e) PaintTile(e.Graphics, b, icon, title, subtitle, glow)
        Return b
    End Function

    Private Shared Sub PaintTile(g As Graphics, b As Button, icon As LineIcons.Kind,
                                 title As String, subtitle As String, glow As Single)
        ModernTheme.PrepareGraphics(g)
        g.Clear(ModernTheme.Canvas)
        ' For a 300x160 tile, r is (1,1,297,157), which keeps the 1-pixel outline inside the
        ' client area.
        Dim r As New Rectangle(1, 1, b.Width - 3, b.Height - 3)
        ModernTheme.FillRounded(g, ModernTheme.Mix(ModernTheme.Surface, ModernTheme.AccentSoft, glow), r, 12)
        ModernTheme.DrawRounded(g, ModernTheme.Mix(ModernTheme.Border, ModernTheme.Accent, glow), r, 12, 1.0F)
        ' icon badge on the right
        Dim ib As New Rectangle(b.Width - 54 - 16, (b.Height - 54) \ 2, 54, 54)
        ModernTheme.FillRounded(g, ModernTheme.Mix(ModernTheme.AccentSoft, ModernTheme.Accent, glow), ib, 27)
        g.DrawImage(LineIcons.Get_(icon, 30, ModernTheme.Mix(ModernTheme.Accent, Color.White, glow)), ib.X + 12, ib.Y + 12)
        ' texts ride just left of the badge
        Dim tw = ib.X - 26
        ' The title ends at the vertical middle and the subtitle starts 2 pixels below it. The
        ' right-aligned RTL flags with ellipsis keep long Arabic text against the badge and cut it
        ' at the left.
        TextRenderer.DrawText(g, title, ModernTheme.GetFont(12, FontStyle.Bold),
                              New Rectangle(14, b.Height \ 2 - 28, tw, 28), ModernTheme.TextPrimary,
                              TextFormatFlags.Right Or TextFormatFlags.RightToLeft Or TextFormatFlags.VerticalCenter Or
                              TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPadding)
        TextRenderer.DrawText(g, subtitle, ModernTheme.GetFont(9.5F, FontStyle.Regular),
                              New Rectangle(14, b.Height \ 2 + 2, tw, 24), ModernTheme.TextSecondary,
                              TextFormatFlags.Right Or TextFormatFlags.RightToLeft Or TextFormatFlags.VerticalCenter Or
                              TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPadding)
    End Sub
    ' ----------------------------------------------------------

#End Region

    ''' <summary>
    ''' ApplySettingsDesign must follow InitializeComponent because it reparents and restyles the
    ''' designer's controls.
    ''' </summary>
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Set Design
        ApplySettingsDesign()
    End Sub

    Private Sub Btn_Delivery_Click(sender As Object, e As EventArgs) Handles Btn_Delivery.Click
        ' Opened modally with no data passed in, and its result is ignored.
        Dim frm As New Frm_Dispatch
        frm.ShowDialog()
    End Sub

    Private Sub Btn_FolowAppointment_Click(sender As Object, e As EventArgs) Handles Btn_FolowAppointment.Click
        Dim frm As New Frm_Appointment
        ' The follow-up screen receives the caller's flag, whereas the booking path always passes
        ' False.
        frm.TotalAppointmentMinute = TotalAppointmentMinute
        frm.CustomerID = CustomerID
        frm.ScreenName = "متابعة المواعيد"
        frm.ShowDialog()
        If frm.DialogResult = System.Windows.Forms.DialogResult.OK Then
            IsAppointment = -1
        End If
    End Sub

    Private Sub Btn_Bookanappointment_Click(sender As Object, e As EventArgs) Handles Btn_Bookanappointment.Click
        Dim frm As New Frm_Appointment
        frm.TotalAppointmentMinute = False
        frm.CustomerID = CustomerID
        ' IsSale, together with MasterID read back below, is what ties the new booking to the
        ' current sale.
        frm.IsSale = True
        frm.ScreenName = UiText.T("حجز موعد")
        frm.ShowDialog()
        If frm.DialogResult = System.Windows.Forms.DialogResult.OK Then
            IsAppointment = -1
            ' The booking's ID, so the sales screen attaches the cart's services to it.
            AppointmentMasterID = frm.MasterID
        End If
    End Sub

    Private Sub Btn_Expense_Click(sender As Object, e As EventArgs) Handles Btn_Expense.Click
        ' Like delivery, it is shown modally with nothing passed in or read back.
        Dim frm As New Frm_AddExpense
        frm.ShowDialog()
    End Sub

    Private Sub Btn_CloseSol_Click(sender As Object, e As EventArgs) Handles Btn_CloseSol.Click
        ' Closing leaves IsAppointment and AppointmentMasterID as any earlier dialogs set them,
        ' for the caller to read.
        Me.Close()
    End Sub
End Class
