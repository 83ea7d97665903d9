Imports System.Runtime.InteropServices

''' <summary>The app-wide motion helpers: short eased transitions, colour pulses and flicker-free opening of windows.
''' <para>Animation is switched off entirely in a Terminal Services (remote desktop) session.</para></summary>
Public NotInheritable Class UiFx
    Private Sub New()
    End Sub

    ''' <summary>Animation is never activated in a Terminal Services (remote desktop) session.</summary>
    Public Shared ReadOnly Property Enabled As Boolean
        Get
            Return Not SystemInformation.TerminalServerSession
        End Get
    End Property

    Private Const FrameMs As Integer = 15

    ''' <summary>Runs <paramref name="apply" /> with an eased 0->1 value over <paramref name="ms" />
    ''' until it lands on 1, then calls <paramref name="done" />. When animation is disabled,
    ''' <c>apply</c> is called once with 1 and <c>done</c> right after.</summary>
    Public Shared Sub Tween(ByVal owner As Control, ByVal ms As Integer, ByVal apply As Action(Of Single), Optional ByVal done As Action = Nothing)
        If owner Is Nothing OrElse owner.IsDisposed Then Return
        ' When disabled, apply and done run synchronously, before Tween returns.
        If Not Enabled Then
            apply(1)
            If done IsNot Nothing Then done()
            Return
        End If

        Dim sw As System.Diagnostics.Stopwatch = System.Diagnostics.Stopwatch.StartNew()
        ' A Forms timer ticks on the UI thread, so apply and done run there.
        Dim timer As New System.Windows.Forms.Timer() With {.Interval = FrameMs}
        AddHandler timer.Tick,
            Sub()
                ' A disposed owner ends the run silently, and done is never called.
                If owner.IsDisposed Then timer.Stop() : timer.Dispose() : Return
                ' Progress comes from elapsed time, not tick count, so late or skipped ticks never
                ' stretch the run. Max(1, ms) keeps a zero or negative ms from dividing by zero.
                ' For example, ms = 360 and 180 ms elapsed gives t = 0.5.
                Dim t As Single = System.Math.Min(1.0F, sw.ElapsedMilliseconds / CSng(System.Math.Max(1, ms)))
                ' The timer is stopped before the last apply, so an exception in apply or done
                ' cannot keep it ticking.
                If t >= 1 Then
                    timer.Stop() : timer.Dispose()
                End If
                Try
                    ' Quadratic ease-out: t = 0.5 is passed as 0.75, and t = 1 is passed as
                    ' exactly 1.
                    apply(1 - (1 - t) * (1 - t))
                    If t >= 1 AndAlso done IsNot Nothing Then done()
                Catch ex As Exception
                    ' Errors are logged and the run continues, so a failing apply is retried on
                    ' every later frame.
                    Log_Error(owner.Name, "UiFx.Tween", ex)
                End Try
            End Sub
        timer.Start()
    End Sub

    ''' <summary>Sets opacity to 1 at once and calls back; no fade is animated.</summary>
    Public Shared Sub FadeIn(ByVal form As Form, Optional ByVal ms As Integer = 130, Optional ByVal done As Action = Nothing)
        If form Is Nothing OrElse form.IsDisposed Then Return

        If form.Opacity < 1.0R Then form.Opacity = 1.0R
        If done IsNot Nothing Then done()
    End Sub

    ''' <summary>Hooks a form so that it is opened via <see cref="SmoothOpen"/> when it loads.</summary>
    Public Shared Sub FadeOnShow(ByVal form As Form)
        If form Is Nothing Then Return
        AddHandler form.Load, Sub() UiFx.SmoothOpen(form)
    End Sub

    ''' <summary>Opens a window without a visible flash: its handle gets <c>WS_EX_COMPOSITED</c> set,
    ''' so the window is painted offscreen and shown at once. One second after the window is shown,
    ''' <see cref="EndSmoothOpen"/> removes the style again. <paramref name="form"/> may not be disposed.</summary>
    Public Shared Sub SmoothOpen(ByVal form As Form)
        If form Is Nothing OrElse form.IsDisposed Then Return
        Try
            ' Reading Handle creates the window handle if it doesn't exist yet.
            Dim hWnd As IntPtr = form.Handle
            SetWindowLong(hWnd, GWL_EXSTYLE, GetWindowLong(hWnd, GWL_EXSTYLE) Or WS_EX_COMPOSITED)
            Dim onShown As EventHandler = Nothing
            ' onShown is declared first so the handler can remove itself and run only once.
            onShown =
                Sub()
                    RemoveHandler form.Shown, onShown
                    Dim release As New System.Windows.Forms.Timer() With {.Interval = 1000}
                    AddHandler release.Tick,
                        Sub()
                            release.Stop()
                            release.Dispose()
                            UiFx.EndSmoothOpen(form)
                        End Sub
                    release.Start()
                End Sub
            AddHandler form.Shown, onShown
        Catch ex As Exception
            Log_Error(form.Name, "UiFx.SmoothOpen", ex)
        End Try
    End Sub

    Private Const GWL_EXSTYLE As Integer = -20
    Private Const WS_EX_COMPOSITED As Integer = &H2000000

    ''' <summary>
    ''' 0x1 + 0x2 + 0x4 + 0x10 + 0x20 = 0x37.
    ''' </summary>
    Private Const SWP_FLAGS As Integer = &H37 ' SWP_NOSIZE Or SWP_NOMOVE Or SWP_NOZORDER Or SWP_NOACTIVATE Or SWP_FRAMECHANGED

    <DllImport("user32.dll")>
    Private Shared Function GetWindowLong(ByVal hWnd As IntPtr, ByVal index As Integer) As Integer
    End Function

    <DllImport("user32.dll")>
    Private Shared Function SetWindowLong(ByVal hWnd As IntPtr, ByVal index As Integer, ByVal value As Integer) As Integer
    End Function

    <DllImport("user32.dll")>
    Private Shared Function SetWindowPos(ByVal hWnd As IntPtr, ByVal after As IntPtr, ByVal x As Integer, ByVal y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal flags As Integer) As Boolean
    End Function

    ''' <summary>Removes the WS_EX_COMPOSITED style again and makes the window apply the changed frame.</summary>
    Private Shared Sub EndSmoothOpen(ByVal form As Form)
        ' The IsHandleCreated check keeps the Handle read below from creating a new handle.
        If form Is Nothing OrElse form.IsDisposed OrElse Not form.IsHandleCreated Then Return
        Try
            Dim hWnd As IntPtr = form.Handle
            SetWindowLong(hWnd, GWL_EXSTYLE, GetWindowLong(hWnd, GWL_EXSTYLE) And Not WS_EX_COMPOSITED)
            ' apply the frame change without moving, sizing or activating the window
            SetWindowPos(hWnd, IntPtr.Zero, 0, 0, 0, 0, SWP_FLAGS)
        Catch ex As Exception
            Log_Error(form.Name, "UiFx.EndSmoothOpen", ex)
        End Try
    End Sub

    ''' <summary>Short colour pulse as feedback, e.g. on a value change: passes colours from <paramref name="flash" />
    ''' to <paramref name="rest" /> to <paramref name="paint" />, then ends on <paramref name="rest" />.</summary>
    Public Shared Sub Flash(ByVal owner As Control, ByVal paint As Action(Of Color), ByVal flash As Color, ByVal rest As Color, Optional ByVal ms As Integer = 360)
        ' The final paint(rest) makes the control end on rest itself, even when animation is
        ' disabled.
        Tween(owner, ms, Sub(t As Single) paint(ModernTheme.Mix(flash, rest, t)), Sub() paint(rest))
    End Sub

End Class
