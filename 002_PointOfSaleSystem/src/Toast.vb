Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

#Region "MainDashBoard"

''' <summary>
''' A non-blocking, auto-dismissing message that fades away on its own. Shown beside
''' the owner form (left to right, or right to left) without ever taking
''' keyboard focus.
''' </summary>
Public Class Toast
    Inherits System.Windows.Forms.Form

    Private ReadOnly _kind As ToastKind
    Private ReadOnly _message As String
    Private ReadOnly _life As New Timer()
    Private ReadOnly _fade As New Timer()
    Private _fadingOut As Boolean = False

    ''' <summary>
    ''' Starts fully transparent so showing the form causes no flash; the fade timer brings it in.
    ''' </summary>
    Private Sub New(kind As ToastKind, message As String, milliseconds As Integer)
        _kind = kind
        _message = If(message, String.Empty)
        FormBorderStyle = Windows.Forms.FormBorderStyle.None
        ShowInTaskbar = False
        StartPosition = Windows.Forms.FormStartPosition.Manual
        TopMost = True
        BackColor = ModernTheme.Surface
        Opacity = 0.0
        Size = New Size(360, 60)
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)

        ' short messages dismiss quickly; longer ones stay a couple of seconds more
        _life.Interval = Math.Max(1200, Math.Min(15000, milliseconds + Math.Max(0, _message.Length - 60) * 55))
        ' The life timer only flags the fade-out. The fade timer does the actual fading and closes
        ' the form.
        AddHandler _life.Tick, Sub()
                                   _life.Stop()
                                   _fadingOut = True
                               End Sub
        _fade.Interval = 30
        AddHandler _fade.Tick, AddressOf OnFadeTick
        ' A click only sets the same flag. If the life timer ticks later it sets it again, which
        ' has no further effect.
        AddHandler Me.Click, Sub() _fadingOut = True
    End Sub

    ' A toast must never take focus away from the form behind it.
    Protected Overrides ReadOnly Property ShowWithoutActivation As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Runs every 30 ms for the toast's whole life. Fade-in adds 0.12 per tick, so it reaches 0.96
    ''' after 8 ticks. Fade-out removes 0.08 per tick, so from 0.96 it closes after 12 ticks, about
    ''' 0.36 s.
    ''' </summary>
    Private Sub OnFadeTick(sender As Object, e As EventArgs)
        If _fadingOut Then
            If Opacity <= 0.08 Then
                _fade.Stop()
                ' Disposed, not closed: Mono ignores Close while another window is modal (a
                ' message opened after the toast), which left the toast drawn for good. Dispose
                ' also stops both timers so no tick reaches a closed form.
                Dispose()
            Else
                Opacity -= 0.08
            End If
        ElseIf Opacity < 0.97 Then
            Opacity += 0.12
        End If
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing Then
            _life.Stop()
            _life.Dispose()
            _fade.Stop()
            _fade.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private ReadOnly Property Tone As Color
        Get
            Select Case _kind
                Case ToastKind.Success
                    Return ModernTheme.Success
                Case ToastKind.[Error]
                    Return ModernTheme.Danger
                Case ToastKind.Warning
                    Return ModernTheme.Warning
                Case Else
                    Return ModernTheme.Info
            End Select
        End Get
    End Property

    Private ReadOnly Property Glyph As String
        Get
            Select Case _kind
                Case ToastKind.Success
                    Return "✓"
                Case ToastKind.[Error]
                    Return "✕"
                Case ToastKind.Warning
                    Return "!"
                Case Else
                    Return "i"
            End Select
        End Get
    End Property

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim g = e.Graphics
        ModernTheme.PrepareGraphics(g)
        ' One pixel is taken off each size so the border pen stays inside the client area.
        Dim rect = New Rectangle(0, 0, Width - 1, Height - 1)
        Using path = ModernTheme.RoundedPath(rect, 10)
            Using fill As New SolidBrush(ModernTheme.Surface)
                g.FillPath(fill, path)
            End Using
            Using pen As New Pen(ModernTheme.Mix(ModernTheme.Border, Tone, 0.5F))
                g.DrawPath(pen, path)
            End Using
            ' tone accent strip on the leading edge (right in RTL, left in LTR)
            Dim state = g.Save()
            ' Clipping to the rounded path makes the strip follow the rounded corners. Restore
            ' removes the clip before the badge is drawn.
            g.SetClip(path, CombineMode.Intersect)
            Using strip As New SolidBrush(Tone)
                If ModernRtl.IsRtl(Me) Then
                    g.FillRectangle(strip, rect.Right - 4, rect.Y, 5, rect.Height + 1)
                Else
                    g.FillRectangle(strip, rect.X, rect.Y, 5, rect.Height + 1)
                End If
            End Using
            g.Restore(state)
        End Using
        ' tone glyph badge at the leading edge
        Dim badge = New Rectangle(18, (Height - 26) \ 2, 26, 26)
        ' The badge is laid out left to right and passed through ModernRtl.Logical for this form's
        ' direction.
        Dim badgeLogical = ModernRtl.Logical(Me, badge)
        Using halo As New SolidBrush(ModernTheme.Mix(ModernTheme.Surface, Tone, 0.18F))
            g.FillEllipse(halo, badgeLogical)
        End Using
        Using iconFont = ModernTheme.GetSymbolFont(11.0F, FontStyle.Bold)
            Using iconBrush As New SolidBrush(Tone)
                Using sf As New StringFormat()
                    sf.Alignment = StringAlignment.Center
                    sf.LineAlignment = StringAlignment.Center
                    g.DrawString(Glyph, iconFont, iconBrush, New RectangleF(badgeLogical.X, badgeLogical.Y, badgeLogical.Width, badgeLogical.Height), sf)
                End Using
            End Using
        End Using
        ' message text
        Dim textArea = New RectangleF(54, 12, Width - 70, Height - 24)
        Using bodyFont = ModernTheme.BodyFont
            Using textBrush As New SolidBrush(ModernTheme.TextPrimary)
                Using sf = ModernRtl.Format(Me, ModernRtl.Near(Me), True)
                    g.DrawString(_message, bodyFont, textBrush, ModernRtl.Logical(Me, textArea), sf)
                End Using
            End Using
        End Using
    End Sub

    ' Keep the toast on a single line when it fits the owner, otherwise grow it so the
    ' whole message is visible in one read — no cut-off text. The height is capped so a
    ' very long message still fits on screen.
    Private Sub FitToText(maxWidth As Integer)
        ' The width stays between 360 and 560 even if the owner is narrower. For example, maxWidth
        ' 1000 gives 560, and a 450 px line gives wantW 530.
        Dim target As Integer = Math.Max(360, Math.Min(560, maxWidth))
        Using g = CreateGraphics()
            Using bodyFont = ModernTheme.BodyFont
                Dim singleLine = g.MeasureString(_message, bodyFont)
                Dim wantW As Integer = Math.Max(360, Math.Min(target, CInt(Math.Ceiling(singleLine.Width)) + 80))
                ' The text is wrapped 78 px inside the toast width, close to the paint's text area
                ' of Width - 70.
                Dim wrapped = g.MeasureString(_message, bodyFont, wantW - 78)
                Dim maxH As Integer = Math.Max(60, Screen.FromControl(Me).WorkingArea.Height \ 2)
                ' The extra 30 px covers the 12 px top and bottom text padding. The 60 px minimum
                ' keeps room for the 26 px badge.
                Dim wantH As Integer = Math.Max(60, Math.Min(maxH, CInt(Math.Ceiling(wrapped.Height)) + 30))
                Size = New Size(wantW, wantH)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Shows a transient toast on <paramref name="owner"/>, positioned just inside the
    ''' lower edge of the form facing the UI direction. Falls back to an unparented
    ''' toast at the primary screen's bottom edge when no owner is available.
    ''' </summary>
    Public Shared Overloads Sub Show(owner As System.Windows.Forms.Form, kind As ToastKind, message As String, Optional milliseconds As Integer = 3000)
        ' Any failure is logged and swallowed, so a notice never throws into the caller.
        Try
            Dim toast As New Toast(kind, message, milliseconds)
            Dim area As Rectangle
            ' A hidden or disposed owner falls back to the primary screen, with direction taken
            ' from LanguageID 1.
            If owner IsNot Nothing AndAlso Not owner.IsDisposed AndAlso owner.Visible Then
                area = owner.Bounds
                toast.RightToLeft = owner.RightToLeft
            Else
                area = Screen.PrimaryScreen.WorkingArea
                toast.RightToLeft = If(PublicVariables.LanguageID = Languages.Arabic, Windows.Forms.RightToLeft.Yes, Windows.Forms.RightToLeft.No)
            End If
            Dim margin As Integer = 24
            ' Sizing must come before positioning, because the location uses the final width and
            ' height.
            toast.FitToText(area.Width - margin * 2)
            Dim left As Integer = If(toast.RightToLeft = Windows.Forms.RightToLeft.Yes, area.Left + margin, area.Right - toast.Width - margin)
            toast.Location = New Point(left, area.Bottom - toast.Height - margin)
            toast.Show()
            toast._life.Start()
            toast._fade.Start()
        Catch ex As Exception
            PublicFunctions.Log_Error("Toast", "Show", ex)
        End Try
    End Sub

    Public Shared Sub Success(owner As System.Windows.Forms.Form, message As String)
        Show(owner, ToastKind.Success, message)
    End Sub

    Public Shared Sub [Error](owner As System.Windows.Forms.Form, message As String)
        ' Errors stay 4500 ms and warnings 4000 ms; the other kinds use the 3000 ms default.
        Show(owner, ToastKind.[Error], message, 4500)
    End Sub

    Public Shared Sub Warn(owner As System.Windows.Forms.Form, message As String)
        Show(owner, ToastKind.Warning, message, 4000)
    End Sub

    Public Shared Sub Info(owner As System.Windows.Forms.Form, message As String)
        Show(owner, ToastKind.Info, message)
    End Sub

End Class
#End Region
