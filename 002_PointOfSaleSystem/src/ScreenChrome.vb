Imports System.Runtime.CompilerServices

''' <summary>
''' Switchboard for screen edges, geometry and ONE exit button. Primary screens
''' fill the working area, secondary screens open as centered frameless panels,
''' and every screen gets a single uniform exit button in the top corner.
''' </summary>
Public NotInheritable Class ScreenChrome

    ''' <summary>
    ''' Every exit button is forced to this size, and SnapExit resizes a pinned button back to it
    ''' whenever it differs.
    ''' </summary>
    Private Shared ReadOnly ExitButtonSize As New Size(48, 40)
    ''' <summary>
    ''' The order is the preference used by RankOf, so earlier names win when a screen has several
    ''' exit buttons. AddExitButton names its button with index 1, so reordering changes what gets
    ''' built.
    ''' </summary>
    Private Shared ReadOnly ExitButtonNames() As String = {"Btn_CloseSol", "Btn_Exit", "btn_Exit", "Btn_Close", "btnClose", "btnExit"}
    ' Generic names that only serve as exit in a handful of dialogs.
    Private Shared ReadOnly GenericButtonNames() As String = {"Button1", "Button2", "Button3"}
    ' Texts that identify an exit button - every other button is preserved.
    Private Shared ReadOnly ExitTexts As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
        UiText.T("خروج"), UiText.T("اغلاق"), UiText.T("إغلاق"), "Exit", "Close", "X", "×"}

    ' Small dialog forms.
    Private Shared ReadOnly DialogScreens As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
        "Frm_UserGroup", "Frm_ShiftWork", "Frm_Company", "Frm_Branches", "Frm_UnitsNew", "Frm_Alert"}

    ' Forms already handled - weak references so we don't keep forms in memory.
    Private Shared ReadOnly _normalized As New ConditionalWeakTable(Of Form, Object)
    ' Forms whose frame was already removed.
    Private Shared ReadOnly _borderless As New ConditionalWeakTable(Of Form, Object)
    ' Exit button that received a pin - only once; pinning repeatedly
    ' would attach the resize/location events again.
    Private Shared ReadOnly _pinned As New ConditionalWeakTable(Of Form, Button)
    ' Forms whose exit button was BUILT in code (AddExitButton).
    Private Shared ReadOnly _codeBuilt As New ConditionalWeakTable(Of Form, Object)

    ''' <summary>
    ''' Holds shared members only and is never instantiated.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Called by the switchboard for every screen opening - forms and hosted
    ''' screens. Hosted screens get overflow scrolling and lose their sealed size
    ''' limits; other screens are fitted to the working area.
    ''' </summary>
    Public Shared Sub Normalize(screen As Form, Optional hosted As Boolean = False)
        If screen Is Nothing Then Return
        Dim prior As Object = Nothing
        ' ConditionalWeakTable.Add throws on a key that is already present, so the lookup guards
        ' repeated opening of the same form. The mark also makes UnifyExits skip this form later.
        If Not _normalized.TryGetValue(screen, prior) Then _normalized.Add(screen, True)
        Try
            ' Hosted screens keep their size and get scrollbars for the overflow.
            If hosted Then EnableOverflowScroll(screen)
            ' A hosted screen keeps its size and lives inside a host, so it is never given the
            ' monitor's working area.
            If hosted Then ReleaseSizeLimits(screen) Else FitToWorkingArea(screen)
            UnifyExitButton(screen, True)
        Catch ex As Exception
            ' Failures are logged and swallowed, so the screen still opens with whatever was
            ' applied before the error.
            PublicFunctions.Log_Error("ScreenChrome", "Normalize", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Enables scrolling for the part of the screen that does not fit. For an RTL
    ''' screen the horizontal scroll opens on the right side where the content starts.
    ''' </summary>
    Private Shared Sub EnableOverflowScroll(screen As Form)
        Dim prior As Object = Nothing
        ' AddExitButton registers the screen here, and such screens never get client scrollbars,
        ' even when called from PrepareSubScreen.
        If _codeBuilt.TryGetValue(screen, prior) Then
            ' Screen whose exit button was built in code: no client scrollbar.
            screen.AutoScroll = False
            screen.AutoScrollMinSize = Size.Empty
            Return
        End If
        Dim clientNow As Size = screen.ClientSize
        ' Narrow screens get no scroll setup at all and keep whatever AutoScroll state they had.
        If clientNow.Width < 600 Then Return ' small / invalid region

        ' Only a screen with a fixed layout keeps its design width for horizontal scroll.
        Dim hasAnyExit As Boolean = FindFixedLayoutHost(screen) IsNot Nothing
        ' A width of 0 in AutoScrollMinSize means no horizontal minimum, so only a fixed layout
        ' can scroll sideways.
        Dim designWidth As Integer = If(hasAnyExit, clientNow.Width, 0)
        Dim designHeight As Integer = clientNow.Height

        ' A screen whose grid is docked Fill stretches with the screen, so it does
        ' not need vertical scroll; we neutralize the height. Without a design
        ' width as well, no scrolling is needed at all.
        If screen.Controls.OfType(Of DataGridView)().Any(
                Function(g) g.Dock = DockStyle.Fill) Then
            ' A zero height drops the vertical minimum. With no width either, the minimum would be
            ' empty, so scrolling is switched off instead.
            designHeight = 0
            If designWidth = 0 Then
                screen.AutoScroll = False
                Return
            End If
        End If

        ' Under Mono a box anchored top and bottom is laid out against the scroll area that is in
        ' turn sized from that box and the bottom-docked controls: a box reaching into them or past
        ' the design area grew the area at every layout pass, until its grid outgrew the view and
        ' activating the grid (a click on a row) scrolled the toolbar away. Such a box keeps its
        ' designed height.
        Dim docked As Integer = screen.Controls.Cast(Of Control)().Where(Function(c) c.Dock = DockStyle.Bottom).Sum(Function(c) c.Height)
        For Each box As Control In screen.Controls
            If box.Dock = DockStyle.None AndAlso (box.Anchor And (AnchorStyles.Top Or AnchorStyles.Bottom)) = (AnchorStyles.Top Or AnchorStyles.Bottom) AndAlso box.Bottom + docked > clientNow.Height Then box.Anchor = box.Anchor And Not AnchorStyles.Bottom
        Next

        ' Only the overflow becomes a scrollbar.
        screen.AutoScroll = True
        ' This reads the current ClientSize, so the caller must run it before changing the
        ' screen's size. PrepareSubScreen calls it before setting Bounds for this reason.
        screen.AutoScrollMinSize = New Size(designWidth, designHeight)

        ' At rest an RTL screen should start from its beginning at the right:
        ' after it is shown we scroll to the right end.
        If hasAnyExit AndAlso screen.RightToLeft = RightToLeft.Yes Then
            ' The lambda captures designWidth, which is the full minimum width, so scrolling to it
            ' reaches the right end. Errors while scrolling are ignored.
            AddHandler screen.Shown, Sub()
                                         Try
                                             screen.AutoScrollPosition = New Point(designWidth, 0)
                                         Catch
                                         End Try
                                     End Sub
        End If
    End Sub

    ''' <summary>
    ''' If a screen has a FIXED layout, returns the host that holds the undocked
    ''' children; Nothing otherwise. Starts from the screen and follows the first
    ''' Fill-docked child up to 5 levels down.
    ''' </summary>
    Private Shared Function FindFixedLayoutHost(host As ScrollableControl) As ScrollableControl
        ' Depths 0 to 4 give at most five levels. A deeper layout is treated as not fixed.
        For depth As Integer = 0 To 4
            Dim docked As Control = Nothing
            Dim hasFloating As Boolean = False
            For Each ctl As Control In host.Controls
                ' Only the first Fill-docked child is followed. Any later Fill children are
                ' ignored.
                If ctl.Dock = DockStyle.Fill AndAlso docked Is Nothing Then docked = ctl
                If ctl.Dock = DockStyle.None Then hasFloating = True
            Next
            ' Floating controls and nothing docked Fill - this is the
            ' fixed layout host.
            If hasFloating AndAlso docked Is Nothing Then Return host
            Dim nextHost As ScrollableControl = TryCast(docked, ScrollableControl)
            ' A Fill child that cannot scroll ends the descent. The current level is the host only
            ' if it has floating children.
            If nextHost Is Nothing Then Return If(hasFloating, host, Nothing)
            host = nextHost
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Removes the sealed min/max dimensions from the designer and lets the
    ''' screen fill its host once shown.
    ''' </summary>
    Private Shared Sub ReleaseSizeLimits(screen As Form)
        screen.MaximumSize = Size.Empty
        screen.MinimumSize = Size.Empty
        ' The limits are cleared again at Shown because code running before then, such as Load,
        ' can set them back. Dock Fill is applied only once the screen is in its host.
        AddHandler screen.Shown, Sub()
                                     Try
                                         screen.MaximumSize = Size.Empty
                                         screen.MinimumSize = Size.Empty
                                         screen.Dock = DockStyle.Fill
                                     Catch
                                     End Try

                                 End Sub
    End Sub

    ''' <summary>
    ''' Expands a form to the full working area without a frame. Sealed
    ''' MaximumSize/MinimumSize are released.
    ''' </summary>
    Private Shared Sub FitToWorkingArea(form As Form)
        ' Below 600 client pixels the form keeps its frame and size. Only a default location is
        ' turned into centering, and an explicit StartPosition is kept.
        If form.ClientSize.Width < 600 Then
            ' A small screen opens in the center.
            If form.StartPosition = FormStartPosition.WindowsDefaultLocation Then
                form.StartPosition = FormStartPosition.CenterScreen
            End If
            Return
        End If
        ' The monitor under the cursor is captured once. The Shown handler reuses this rectangle
        ' even if the cursor has moved to another monitor.
        Dim workArea As Rectangle = Screen.FromPoint(Cursor.Position).WorkingArea

        ' The frame is removed before Bounds is set, so the whole work area becomes the form with
        ' no border eating into it.
        form.FormBorderStyle = FormBorderStyle.None
        form.ControlBox = False
        form.MaximumSize = Size.Empty
        form.MinimumSize = Size.Empty
        form.StartPosition = FormStartPosition.Manual
        AddHandler form.Shown, Sub()
                                   Try
                                       form.MaximumSize = Size.Empty
                                       form.MinimumSize = Size.Empty
                                       form.Bounds = workArea
                                   Catch
                                   End Try
                               End Sub

        ' Bounds is applied now and again at Shown, because the form can be resized between these
        ' two points.
        form.Bounds = workArea
    End Sub

    ''' <summary>
    ''' Is it a dialog screen (small form) that is sized and centered by its author?
    ''' </summary>
    Public Shared Function IsDialogScreen(form As Form) As Boolean
        ' This matches the form's type name, not its Name property, and ignores case.
        Return form IsNot Nothing AndAlso DialogScreens.Contains(form.GetType().Name)
    End Function

    ''' <summary>
    ''' Opens a secondary screen modally as a borderless centered panel, at least
    ''' a minimum size and at most 90% of the working area, with overflow
    ''' scrolling, a thin frame and a uniform exit button.
    ''' </summary>
    Public Shared Function ShowSubScreen(child As Form, Optional owner As IWin32Window = Nothing) As DialogResult
        If child Is Nothing Then Return DialogResult.None
        Try
            ' A failure while preparing is logged, and the dialog is still shown with whatever was
            ' applied.
            PrepareSubScreen(child)
        Catch ex As Exception
            PublicFunctions.Log_Error("ScreenChrome", "ShowSubScreen " & child.Name, ex)
        End Try
        Return child.ShowDialog(owner)
    End Function

    ''' <summary>
    ''' Shows a dialog centered and in its design size (limited to the working
    ''' area). Everything else like ShowSubScreen.
    ''' </summary>
    Public Shared Function ShowDialogFit(child As Form, Optional owner As IWin32Window = Nothing) As DialogResult
        If child Is Nothing Then Return DialogResult.None
        Try
            PrepareSubScreen(child, True)
        Catch ex As Exception
            PublicFunctions.Log_Error("ScreenChrome", "ShowDialogFit " & child.Name, ex)
        End Try
        Return child.ShowDialog(owner)
    End Function

    ''' <summary>
    ''' Returns whether the form already has a visible exit button with one of
    ''' the known names.
    ''' </summary>
    Public Shared Function HasExitButton(form As Form) As Boolean
        For Each name As String In ExitButtonNames
            ' Find searches nested containers. Hidden buttons with a known name do not count.
            If form.Controls.Find(name, True).Any(Function(c) c.Visible) Then Return True
        Next
        Return False
    End Function

    Private Shared Sub PrepareSubScreen(child As Form, Optional keepDesignSize As Boolean = False)
        Dim prior As Object = Nothing
        If Not _normalized.TryGetValue(child, prior) Then _normalized.Add(child, True)

        ' secondary screen = panel without standalone taskbar button
        child.ShowInTaskbar = False

        ' Centered panel - not maximized. Small designs are raised to a minimum
        ' size, everything is limited to 90% of the working area. In "fit" mode
        ' the design size is kept, limited to the working area.
        Dim designSize As Size = child.Size
        Dim workArea As Rectangle = Screen.FromPoint(Cursor.Position).WorkingArea
        Dim narrow As Boolean = designSize.Width < 600
        ' Worked example on a 1920x1040 work area. A 500x400 design is narrow and gives min(1728,
        ' max(500, 820)) = 820 by min(936, max(400, 540)) = 540. A 2000x1000 design is capped at
        ' 1728x936.
        Dim width As Integer = Math.Min(CInt(workArea.Width * 0.9), Math.Max(designSize.Width, If(narrow, 820, 980)))
        Dim height As Integer = Math.Min(CInt(workArea.Height * 0.9), Math.Max(designSize.Height, If(narrow, 540, 640)))
        If keepDesignSize Then
            ' In fit mode the minimum size is dropped and an 8-pixel margin is kept. For example,
            ' a 500x400 design stays 500x400.
            width = Math.Min(workArea.Width - 8, designSize.Width)
            height = Math.Min(workArea.Height - 8, designSize.Height)
        End If
        ' Integer centering, for example a left of 0 + (1920 - 820) \ 2 = 550.
        Dim bounds As New Rectangle(workArea.Left + (workArea.Width - width) \ 2,
                                    workArea.Top + (workArea.Height - height) \ 2,
                                    width, height)

        ' A design larger than the panel gets scrollbars (not in fit mode).
        If Not keepDesignSize AndAlso (designSize.Width > width OrElse designSize.Height > height) Then
            ' This must run before Bounds changes, because EnableOverflowScroll takes the
            ' still-unchanged design ClientSize as the scroll minimum.
            EnableOverflowScroll(child)
        End If
        ' The frame is removed before Bounds is set, so the computed size covers the whole panel.
        child.FormBorderStyle = FormBorderStyle.None
        Dim alreadyBorderless As Object = Nothing
        If Not _borderless.TryGetValue(child, alreadyBorderless) Then
            _borderless.Add(child, True)
        End If
        child.ControlBox = False
        child.MaximumSize = Size.Empty
        child.MinimumSize = Size.Empty
        ' We place the screen ourselves - always centered - so that the result
        ' is uniform regardless of previous coordinates.
        child.StartPosition = FormStartPosition.Manual
        child.Bounds = bounds
        ' A form prepared before keeps the frame and handlers added the first time.
        If alreadyBorderless IsNot Nothing Then Return
        AddFrame(child)
        ' Re-apply size and position once shown, so the result stays centered
        ' and in size every time.
        AddHandler child.Shown, Sub()
                                    Try
                                        child.MaximumSize = Size.Empty
                                        child.MinimumSize = Size.Empty
                                        ' In fit mode the size the form has at Shown is kept,
                                        ' which may have been changed during Load. It is only
                                        ' clamped to the work area and centred again.
                                        If keepDesignSize Then
                                            If child.FormBorderStyle <> FormBorderStyle.None Then _
                                                child.FormBorderStyle = FormBorderStyle.None
                                            ' Add the frame only if it is not there yet.
                                            If Not child.Controls.Cast(Of Control)().Any(
                                                  Function(c) c.Name IsNot Nothing AndAlso
                                                              c.Name.StartsWith("__subFrame",
                                                                                StringComparison.Ordinal)) Then
                                                AddFrame(child)
                                            End If
                                            child.ControlBox = False
                                            ' Fit the current size to the working area, center it
                                            ' and add the exit button if missing.
                                            Dim fw As Integer = Math.Min(workArea.Width - 8, child.Width)
                                            Dim fh As Integer = Math.Min(workArea.Height - 8, child.Height)
                                            child.Bounds = New Rectangle(workArea.Left + (workArea.Width - fw) \ 2,
                                                                         workArea.Top + (workArea.Height - fh) \ 2,
                                                                         fw, fh)
                                            ' A built button has a "×" caption under a known
                                            ' name, so later scans also count it as an exit
                                            ' button.
                                            If Not HasExitButton(child) Then _
                                                AddExitButton(child, Nothing)
                                            Return
                                        End If
                                        child.Bounds = bounds
                                    Catch ex As Exception
                                        PublicFunctions.Log_Error("ScreenChrome",
                                                                  "SubScreen.Shown " & child.Name, ex)
                                    End Try
                                End Sub

        ' This runs before Shown, so it sees only the controls created by the designer.
        UnifyExitButton(child, True)

        ' Apply the screen style on load.
        AddHandler child.Load, Sub() ScreenStyle.Apply(child)
    End Sub

    ''' <summary>
    ''' Adds a thin frame to a secondary screen: top/bottom/left/right panels
    ''' of one pixel that form a continuous rectangle.
    ''' </summary>
    Private Shared Sub AddFrame(child As Form)
        For Each side As DockStyle In {DockStyle.Top, DockStyle.Bottom, DockStyle.Left, DockStyle.Right}
            ' The "__subFrame" prefix is what the Shown check in PrepareSubScreen looks for.
            ' Renaming the panels would make fit mode add a second frame.
            Dim pnl As New Panel() With {
                .Name = "__subFrame" & side.ToString(),
                .Dock = side,
                .BackColor = ModernTheme.Border,
                .TabStop = False
            }
            If side = DockStyle.Top OrElse side = DockStyle.Bottom Then
                pnl.Height = 1
            Else
                pnl.Width = 1
            End If
            child.Controls.Add(pnl)
        Next
    End Sub


    ''' <summary>
    ''' Unifies the exit button of a screen during loading (the loader calls it),
    ''' unless the screen was already handled.
    ''' </summary>
    Friend Shared Sub UnifyExits(form As Form)
        ' Screen that went through the switchboard - already handled by Normalize.
        Dim prior As Object = Nothing
        ' Forms that went through Normalize or PrepareSubScreen are skipped.
        If _normalized.TryGetValue(form, prior) Then Return

        ' The purchase screen has additional exits: never touch it.
        If form.GetType().Name = "Frm_Purchase" Then

            Return
        End If

        UnifyExitButton(form, True)
    End Sub

    ''' <summary>
    ''' Opens a top-level window at the full height of the working area, at least
    ''' the given width, centered horizontally.
    ''' </summary>
    Public Shared Sub OpenFullHeight(form As Form, width As Integer)
        If form Is Nothing OrElse form.IsDisposed OrElse Not form.TopLevel Then Return
        Dim workArea As Rectangle = Screen.FromPoint(Cursor.Position).WorkingArea
        ' The result is at least the requested width and never wider than the work area. For
        ' example, a 700-pixel form with width 900 on 1920 gives 900.
        Dim targetWidth As Integer = Math.Min(Math.Max(form.Width, width), workArea.Width)
        form.StartPosition = FormStartPosition.Manual
        ' Release sealed sizes from the designer.
        form.MaximumSize = Size.Empty
        form.MinimumSize = Size.Empty
        form.Bounds = New Rectangle(workArea.X + (workArea.Width - targetWidth) \ 2,
                                    workArea.Y, targetWidth, workArea.Height)
    End Sub

    ''' <summary>
    ''' Did ShowSubScreen already prepare the screen?
    ''' </summary>
    Public Shared Function IsPreparedBorderless(form As Form) As Boolean
        Dim prior As Object = Nothing
        ' Only PrepareSubScreen registers forms here. FitToWorkingArea also removes the frame but
        ' does not register the form.
        Return form IsNot Nothing AndAlso _borderless.TryGetValue(form, prior)
    End Function

    ''' <summary>
    ''' Pins the exit button of a screen to the top corner: picks the best exit
    ''' button (or adds one), hides the others and keeps it in place on resize.
    ''' </summary>
    Public Shared Sub PinExitButton(screen As Form, Optional addIfMissing As Boolean = True)
        If screen Is Nothing OrElse screen.IsDisposed Then Return

        ' Repeated opening of the same screen - we don't reconnect pinning,
        ' only snap the button back in place.
        Dim pinnedBefore As Button = Nothing
        ' The handlers below are attached only once per form, and a repeated call only snaps the
        ' button back into place.
        If _pinned.TryGetValue(screen, pinnedBefore) Then
            SnapExit(screen, pinnedBefore)
            Return
        End If

        Try
            Dim [exit] As Button = Nothing
            Dim exits As List(Of Button) = New List(Of Button)()
            CollectExitButtons(screen, exits)
            ' Unknown names rank after all known ones. OrderBy keeps the tree order for ties, so
            ' among equal ranks the first one found wins.
            [exit] = exits.OrderBy(Function(b) RankOf(b.Name)).FirstOrDefault()
            For Each leftover As Button In exits
                ' The other exit buttons are hidden, not removed, so their handlers stay attached.
                If Not ReferenceEquals(leftover, [exit]) Then leftover.Visible = False
            Next

            If [exit] Is Nothing Then
                If Not addIfMissing Then Return
                ' Toolbar exits are hidden only when no exit button is found and a new one is
                ' built.
                HideToolbarExits(screen)
                [exit] = AddExitButton(screen, Nothing)
            Else
                ' A found exit answers Escape too, as a built one does (AddExitButton).
                Dim found As Button = [exit]
                screen.KeyPreview = True
                AddHandler screen.KeyDown, Sub(s, e)
                                               ' A screen that already closed itself on Escape is left alone.
                                               If e.Handled OrElse e.KeyData <> Keys.Escape OrElse screen.IsDisposed OrElse screen.DialogResult <> DialogResult.None Then Return
                                               If EscapeBelongsToControl(screen) Then Return
                                               e.Handled = True
                                               found.PerformClick()
                                           End Sub
            End If
            If [exit].Parent IsNot screen Then
                ' A button nested in a container is moved to the screen itself.
                [exit].Parent.Controls.Remove([exit])
                screen.Controls.Add([exit])
            End If

            ' A duplicate Add would throw. The early return above is what prevents it.
            _pinned.Add(screen, [exit])
            [exit].Dock = DockStyle.None
            [exit].Visible = True
            StyleExitButton([exit])

            ' Guards against re-entry while the button is being moved back.
            Dim repainting As Boolean = False
            Dim reanchor As New EventHandler(
                Sub()
                    If repainting OrElse screen.IsDisposed Then Return

                    repainting = True

                    Try
                        SnapExit(screen, [exit])
                    Finally
                        repainting = False

                    End Try
                End Sub)
            AddHandler [exit].LocationChanged, reanchor
            AddHandler [exit].SizeChanged, reanchor
            AddHandler [exit].ParentChanged, reanchor
            AddHandler screen.Resize, reanchor
            AddHandler screen.Shown, reanchor
            SnapExit(screen, [exit])

        Catch ex As Exception
            PublicFunctions.Log_Error("ScreenChrome", "PinExitButton", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Styles a given button as our exit button and places it in the top corner
    ''' of its parent panel.
    ''' </summary>
    Public Shared Sub StyleAsPanelExit(button As Button)
        If button Is Nothing OrElse button.Parent Is Nothing Then Return
        StyleExitButton(button)

        button.Dock = DockStyle.None
        button.Size = ExitButtonSize


        Dim host As Control = button.Parent
        Dim owner As Form = button.FindForm()
        ' On an RTL form without a mirrored layout the button goes to the host's top-left, inside
        ' its padding. Otherwise it goes to the top-right. The anchor keeps it there when the host
        ' is resized.
        If owner IsNot Nothing AndAlso owner.RightToLeft = RightToLeft.Yes AndAlso Not owner.RightToLeftLayout Then
            button.Anchor = AnchorStyles.Top Or AnchorStyles.Left
            button.Location = New Point(host.Padding.Left, host.Padding.Top)
        Else

            button.Anchor = AnchorStyles.Top Or AnchorStyles.Right
            button.Location = New Point(host.ClientSize.Width - button.Width - host.Padding.Right, host.Padding.Top)
        End If
        button.BringToFront()
    End Sub

    ''' <summary>
    ''' Snaps our exit button back to its place if something moved or resized it.
    ''' </summary>
    Private Shared Sub SnapExit(screen As Form, button As Button)
        If button Is Nothing OrElse button.IsDisposed Then Return
        If button.Parent IsNot screen Then
            If button.Parent IsNot Nothing Then button.Parent.Controls.Remove(button)
            screen.Controls.Add(button)
        End If
        ' The size and location are compared first, so nothing is changed when the button is
        ' already in place.
        If button.Size <> ExitButtonSize Then button.Size = ExitButtonSize

        ' With a mirrored RTL layout the button is placed at the right edge,
        ' otherwise at the left edge.
        Dim rtl As Boolean = screen.RightToLeft = RightToLeft.Yes AndAlso screen.RightToLeftLayout
        Dim targetLeft As Integer
        If Not rtl Then
            button.Anchor = AnchorStyles.Top Or AnchorStyles.Left
            targetLeft = 0
        Else
            button.Anchor = AnchorStyles.Top Or AnchorStyles.Right
            targetLeft = screen.ClientSize.Width - button.Width
        End If

        If button.Location <> New Point(targetLeft, 0) Then button.Location = New Point(targetLeft, 0)
        ' A toolbar or button bar under the button keeps its items clear of it (Mono lays them from the left).
        For Each bar As Control In screen.Controls.Cast(Of Control)().Where(Function(t) (TypeOf t Is ToolStrip OrElse TypeOf t Is FlowLayoutPanel) AndAlso t.Bounds.IntersectsWith(button.Bounds))
            Dim pad As Padding = bar.Padding
            If targetLeft = 0 Then pad.Left = Math.Max(pad.Left, button.Width) Else pad.Right = Math.Max(pad.Right, button.Width)
            If pad <> bar.Padding Then bar.Padding = pad : bar.PerformLayout()
        Next
        ' Under Mono BringToFront of a control already first in Controls leaves its window where it
        ' is (often under the toolbar), so it is sent back first to make the raise real.
        button.SendToBack()
        button.BringToFront()
        ' The colour is matched after BringToFront, against whatever the button now overlaps.
        MatchBackground(screen, button)
    End Sub

    ''' <summary>
    ''' Finds the exit button of a screen, preferring the names in ExitButtonNames order.
    ''' </summary>
    Private Shared Function FindExitButton(screen As Control) As Button
        Dim exits As List(Of Button) = New List(Of Button)()
        CollectExitButtons(screen, exits)
        Return exits.OrderBy(Function(b) RankOf(b.Name)).FirstOrDefault()
    End Function

    Private Shared Sub CollectExitButtons(parent As Control, into As List(Of Button))
        For Each ctl As Control In parent.Controls
            Dim btn As Button = TryCast(ctl, Button)
            If btn IsNot Nothing AndAlso IsExitButton(btn) Then into.Add(btn)
            ' The search recurses into every container, so buttons nested in panels are found too.
            If ctl.HasChildren Then CollectExitButtons(ctl, into)
        Next
    End Sub

    Private Shared Function RankOf(name As String) As Integer
        For r As Integer = 0 To ExitButtonNames.Length - 1
            If String.Equals(name, ExitButtonNames(r), StringComparison.OrdinalIgnoreCase) Then Return r
        Next
        ' Any name not in the list ranks last, after every known name.
        Return ExitButtonNames.Length
    End Function

    ''' <summary>
    ''' Hides exit items in tool bars (not menus), so that only our one exit
    ''' button remains.
    ''' </summary>
    Private Shared Sub HideToolbarExits(parent As Control)
        For Each ctl As Control In parent.Controls
            Dim tools As ToolStrip = TryCast(ctl, ToolStrip)
            ' MenuStrip derives from ToolStrip, so menus have to be excluded explicitly.
            If tools IsNot Nothing AndAlso Not TypeOf tools Is MenuStrip Then
                For Each item As ToolStripItem In tools.Items
                    ' A missing caption counts as empty. The caption is trimmed and compared
                    ' ignoring case.
                    If ExitTexts.Contains((If(item.Text, String.Empty)).Trim()) Then
                        item.Visible = False
                    End If
                Next
            End If
            If ctl.HasChildren Then HideToolbarExits(ctl)
        Next
    End Sub

    Private Shared Sub UnifyExitButton(parent As Control, Optional rtlAware As Boolean = False)
        For Each ctl As Control In parent.Controls
            Dim btn As Button = TryCast(ctl, Button)
            If btn IsNot Nothing AndAlso IsExitButton(btn) Then
                btn.Size = ExitButtonSize
                ' Top and Left are relative to the button's own parent, which may be a nested
                ' panel rather than the form.
                btn.Top = 0
                ' On an RTL form without a mirrored layout the button goes to the left
                ' edge when rtlAware is set; otherwise to the right edge.
                Dim owner As Form = btn.FindForm()
                If rtlAware AndAlso owner IsNot Nothing AndAlso owner.RightToLeft = RightToLeft.Yes AndAlso Not owner.RightToLeftLayout Then
                    btn.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    btn.Left = 0
                Else
                    btn.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    btn.Left = btn.Parent.ClientSize.Width - btn.Width
                End If
                btn.BringToFront()
                StyleExitButton(btn)
            End If
            ' Recursion covers every control, so exit buttons inside nested containers are
            ' restyled in place.
            UnifyExitButton(ctl, rtlAware)
        Next
    End Sub


    ''' <summary>
    ''' Builds and adds an exit button in the top corner of a screen. It closes
    ''' the screen on click or Escape and, with a prompt, asks before closing.
    ''' </summary>
    Public Shared Function AddExitButton(screen As Form, Optional unsavedPrompt As Func(Of String) = Nothing) As Button
        ' With this known name and its "×" caption, the button passes HasExitButton and
        ' IsExitButton.
        Dim closeButton As New Button() With {
            .Name = ExitButtonNames(1),
            .Size = ExitButtonSize,
            .TabStop = True,
            .TabIndex = 9999,
            .AccessibleName = UiText.T("خروج"),
            .Cursor = Cursors.Hand
        }

        StyleExitButton(closeButton)

        ' The ToolTip is disposed together with the screen through the Disposed handler below.
        Dim hint As New ToolTip()
        hint.SetToolTip(closeButton, UiText.T("خروج (Esc)"))

        ' Mark the screen as having a button built in code.
        Dim codeScreen As Object = Nothing
        ' This mark makes EnableOverflowScroll turn scrolling off for the screen.
        If Not _codeBuilt.TryGetValue(screen, codeScreen) Then _codeBuilt.Add(screen, True)

        screen.Controls.Add(closeButton)
        closeButton.Top = 0
        If screen.RightToLeft = RightToLeft.Yes AndAlso Not screen.RightToLeftLayout Then
            closeButton.Anchor = AnchorStyles.Top Or AnchorStyles.Left
            closeButton.Left = 0
        Else

            closeButton.Anchor = AnchorStyles.Top Or AnchorStyles.Right
            closeButton.Left = screen.ClientSize.Width - closeButton.Width
        End If
        closeButton.BringToFront()
        Dim keepOnTop As Action = Sub()
                                      ' For example, with sibling TabIndex values of 0 to 12 the
                                      ' button keeps 9999, and it is raised only if a sibling
                                      ' reaches 9999. DefaultIfEmpty covers a screen whose only
                                      ' control is the button.
                                      Dim topIndex As Integer = Enumerable.Max(Enumerable.DefaultIfEmpty((From c As Control In screen.Controls
                                                                                                          Where Not ReferenceEquals(c, closeButton)
                                                                                                          Select c.TabIndex), 0))
                                      If closeButton.TabIndex <= topIndex Then closeButton.TabIndex = topIndex + 1
                                      closeButton.SendToBack() ' see SnapExit: makes the raise real under Mono
                                      closeButton.BringToFront()
                                      MatchBackground(screen, closeButton)
                                  End Sub
        ' The button's own addition is ignored. Every other added control triggers keepOnTop.
        AddHandler screen.ControlAdded, Sub(s, e)
                                            If Not ReferenceEquals(e.Control, closeButton) Then
                                                ' Keep our exit button on top of controls added later.
                                                keepOnTop()
                                            End If
                                        End Sub


        AddHandler screen.Shown, Sub() keepOnTop()
        AddHandler screen.Disposed, Sub() hint.Dispose()
        AddHandler closeButton.Click, Sub() screen.Close()

        ' Escape closes the screen, unless a control inside uses it (grid in
        ' edit mode, open combo or lookup).
        screen.KeyPreview = True
        AddHandler screen.KeyDown, Sub(sender, e)
                                       ' KeyData must equal Escape exactly, so Escape with a
                                       ' modifier key does nothing here.
                                       If e.KeyData <> Keys.Escape OrElse EscapeBelongsToControl(screen) Then Return
                                       e.Handled = True
                                       e.SuppressKeyPress = True
                                       screen.Close()
                                   End Sub
        ' With a prompt, every user closing path asks for confirmation when the
        ' prompt returns a message.
        If unsavedPrompt IsNot Nothing Then
            AddHandler screen.FormClosing, Sub(sender, e)
                                               ' A close already cancelled by another handler is
                                               ' left alone. Closing from code through Close, as
                                               ' the click and Escape paths do, still counts as
                                               ' UserClosing.
                                               If e.Cancel OrElse e.CloseReason <> CloseReason.UserClosing Then Return
                                               Dim message As String = unsavedPrompt()
                                               ' An empty or missing message means there is nothing
                                               ' to lose, and the form closes without asking.
                                               If String.IsNullOrEmpty(message) Then Return
                                               If MessageBox.Show(screen, message, screen.Text,
                                                                  MessageBoxButtons.YesNo, MessageBoxIcon.Question,
                                                                  MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then
                                                   e.Cancel = True
                                               End If
                                           End Sub
        End If

        Return closeButton
    End Function

    ''' <summary>
    ''' Gives the exit button the background color of the opaque control it
    ''' overlaps, or of the screen otherwise.
    ''' </summary>
    Private Shared Sub MatchBackground(screen As Form, button As Button)
        ' Only the screen's direct children are checked, in collection order, and the first
        ' visible overlap wins.
        Dim source As Control = Enumerable.FirstOrDefault(Enumerable.Cast(Of Control)(screen.Controls),
                                                           Function(c) Not ReferenceEquals(c, button) AndAlso c.Visible AndAlso c.Bounds.IntersectsWith(button.Bounds))
        ' A control that is not fully opaque falls back to the screen's colour.
        Dim color As Color = If(source IsNot Nothing AndAlso source.BackColor.A = 255, source.BackColor, screen.BackColor)
        button.BackColor = color
        ' Hover and press use the same color, so the flat button shows no box of its own.
        button.FlatAppearance.MouseOverBackColor = color
        button.FlatAppearance.MouseDownBackColor = color
        button.ForeColor = ModernTheme.OnColor(color)
    End Sub

    ''' <summary>
    ''' Is Escape taken by the focused control - a grid in edit mode, an open
    ''' combo or an open lookup?
    ''' </summary>
    Private Shared Function EscapeBelongsToControl(screen As Form) As Boolean
        ' Descend to the innermost active control, stopping at a LookupBox.
        Dim current As Control = screen.ActiveControl
        Dim nextControl As Control
        ' The descent stops at a LookupBox, so the walk up starts from the LookupBox itself and
        ' its popup state is checked.
        While TypeOf current Is ContainerControl AndAlso DirectCast(current, ContainerControl).ActiveControl IsNot Nothing
            nextControl = DirectCast(current, ContainerControl).ActiveControl
            If TypeOf current Is LookupBox Then Exit While
            current = nextControl
        End While

        ' Walk up from the focused control to the screen.
        Dim item As Control = current
        ' The walk up stops at the screen, so only controls inside it can claim Escape.
        While item IsNot Nothing AndAlso Not ReferenceEquals(item, screen)
            Dim grid As DataGridView = TryCast(item, DataGridView)
            If grid IsNot Nothing AndAlso grid.IsCurrentCellInEditMode Then Return True
            Dim combo As ComboBox = TryCast(item, ComboBox)
            If combo IsNot Nothing AndAlso combo.DroppedDown Then Return True
            Dim lookup As LookupBox = TryCast(item, LookupBox)
            If lookup IsNot Nothing AndAlso lookup.IsPopupOpen Then Return True
            item = item.Parent
        End While
        Return False
    End Function

    Private Shared Sub StyleExitButton(button As Button)
        button.BackgroundImage = My.Resources.CloseSystem
        button.BackgroundImageLayout = ImageLayout.Zoom
        button.BackColor = Color.Transparent
        button.FlatStyle = FlatStyle.Flat
        button.FlatAppearance.BorderSize = 0
        button.FlatAppearance.MouseOverBackColor = Color.Transparent
        button.FlatAppearance.MouseDownBackColor = Color.Transparent
        button.UseVisualStyleBackColor = False
        ' The CloseSystem image is a blank placeholder, so the button shows a drawn "×" caption;
        ' IsExitButton accepts known names with that caption.
        button.Text = "×"
        button.Font = ModernTheme.GetFont(16, FontStyle.Bold)
        button.Image = Nothing
    End Sub

    ''' <summary>
    ''' Is this an exit button: a known exit name with an empty or exit caption,
    ''' or a generic name with a background image near the top of the form?
    ''' </summary>
    Private Shared Function IsExitButton(button As Button) As Boolean
        If button Is Nothing OrElse String.IsNullOrWhiteSpace(button.Name) Then Return False

        ' Known names: only a button without text or with an Exit/Close caption.
        For Each exitName As String In ExitButtonNames
            If String.Equals(button.Name, exitName, StringComparison.OrdinalIgnoreCase) Then
                Dim caption As String = (If(button.Text, String.Empty)).Trim()
                ' A known name with any other caption is treated as an ordinary button and left
                ' untouched.
                Return caption.Length = 0 OrElse ExitTexts.Contains(caption)
            End If
        Next

        ' Generic names (Button1/.. in a few screens): only a button with a
        ' background image near the top.
        For Each genericName As String In GenericButtonNames
            If String.Equals(button.Name, genericName, StringComparison.OrdinalIgnoreCase) Then
                ' A generic name counts only with a background image and a top within 80 pixels of
                ' the form.
                Return button.BackgroundImage IsNot Nothing AndAlso TopInForm(button) <= 80
            End If
        Next

        Return False

    End Function

    ''' <summary>
    ''' Distance from the top of the form, summed over the parent chain.
    ''' </summary>
    Private Shared Function TopInForm(ctl As Control) As Integer
        Dim top As Integer = 0
        Dim current As Control = ctl
        ' Tops are summed up to, but not including, the Form. Without a Form ancestor the sum runs
        ' up to the root control.
        While current IsNot Nothing AndAlso Not TypeOf current Is Form
            top += current.Top
            current = current.Parent
        End While
        Return top
    End Function
End Class
