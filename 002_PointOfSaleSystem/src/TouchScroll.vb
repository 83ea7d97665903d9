Imports System.Runtime.CompilerServices
Imports System.Runtime.InteropServices
''' <summary>
''' Touch-drag scrolling for the POS.
'''
''' Two layers:
'''
'''   • AttachPanel — scrollable PANELS (AutoScroll = True). One call hooks
'''     the panel and every control inside it (also controls added later).
'''     A touch drag moves the panel's AutoScrollPosition; the control where
'''     the drag started is briefly disabled so the drag does not click it.
'''
'''   • AttachGrid — DataGridViews: touch drag = row-wise scroll
'''     (FirstDisplayedScrollingRowIndex).
'''
''' Touch is detected from the current message extra-info signature of the
''' pen / touch digitizer, so a mouse click on a touchscreen is never treated
''' as a scroll. Each control is attached once (ConditionalWeakTable).
''' </summary>
Public NotInheritable Class TouchScroll

	''' <summary>
	''' Vertical travel in pixels a touch must move before it counts as a drag; shorter moves stay
	''' taps.
	''' </summary>
	Private Const Threshold As Integer = 12

	<DllImport("user32.dll", EntryPoint:="GetMessageExtraInfo")> Private Shared Function GetMessageExtraInfo() As IntPtr : End Function

	Private Shared ReadOnly _attached As New ConditionalWeakTable(Of Control, Object)

	Private Sub New()
	End Sub

	''' <summary>True when the current message came from the pen / touchscreen
	''' digitizer (extra-info signature 0xFF515700).</summary>
	Public Shared Function FromTouch() As Boolean
		' On 32-bit the value is sign-extended, and the mask clears those high bits as well as the
		' low byte, so 0xFF515700 with any low byte still matches.
		Dim id As Long = GetMessageExtraInfo().ToInt64()
		Return (id And &HFFFFFF00L) = &HFF515700L
	End Function

	' ──────────────────────── Scrollable panels ────────────────────────

	''' <summary>Finds every DataGridView and every scrollable panel under
	''' <paramref name="form"/> and attaches touch-drag scroll to it.</summary>
	Public Shared Sub AttachAll(form As Form)
		If form Is Nothing OrElse form.IsDisposed Then Exit Sub
		Try
			For Each ctl As Control In TouchSplit.Descendants(form)
				If TypeOf ctl Is DataGridView Then
					TouchScroll.AttachGrid(DirectCast(ctl, DataGridView))
				ElseIf TypeOf ctl Is ScrollableControl AndAlso DirectCast(ctl, ScrollableControl).AutoScroll AndAlso Not TypeOf ctl Is Form Then
					TouchScroll.AttachPanel(DirectCast(ctl, ScrollableControl))
				End If
			Next
		Catch ex As Exception
			PublicFunctions.Log_Error(form.Name, "TouchScroll.AttachAll", ex)
		End Try
	End Sub

	''' <summary>Touch-drag scroll for a DataGridView: moves
	''' FirstDisplayedScrollingRowIndex directly (fast, reliable, row-wise).</summary>
	Public Shared Sub AttachGrid(grid As DataGridView)
		' A second attach of the same grid is a no-op. The weak table does not keep a closed grid
		' alive.
		If grid Is Nothing OrElse _attached.TryGetValue(grid, Nothing) Then Exit Sub
		_attached.Add(grid, True)
		Dim down As Boolean = False
		Dim dragging As Boolean = False
		Dim startY As Integer = 0
		Dim startRow As Integer = 0
		AddHandler grid.MouseDown, Sub(s, e)
									   ' Only a touch with the left button arms the drag, so a
									   ' mouse click never scrolls.
									   down = TouchScroll.FromTouch() AndAlso e.Button = MouseButtons.Left
									   dragging = False
									   startY = e.Y
									   ' FirstDisplayedScrollingRowIndex is -1 when no row is
									   ' shown, so it is clamped to 0.
									   startRow = Math.Max(0, grid.FirstDisplayedScrollingRowIndex)
								   End Sub
		AddHandler grid.MouseMove, Sub(s, e)
									   If Not down Then Exit Sub
									   Dim dy As Integer = e.Y - startY
									   ' Once past the threshold, smaller moves keep scrolling for
									   ' the rest of the gesture.
									   If Not dragging AndAlso Math.Abs(dy) < Threshold Then Exit Sub
									   dragging = True
									   ' Uses the template height, so rows of other heights make
									   ' the row count approximate. The floor of 1 prevents
									   ' division by zero.
									   Dim rowH As Integer = Math.Max(1, grid.RowTemplate.Height)
									   ' Integer division truncates toward zero. Example: row 22
									   ' px, startRow 10, drag down 50 px gives 10 - 2 = 8; drag
									   ' up 50 px gives 12.
									   Dim target As Integer = startRow - (dy \ rowH)
									   ' With RowCount 0 the clamp gives 0, so the RowCount check
									   ' below is still needed.
									   target = Math.Max(0, Math.Min(target, grid.RowCount - 1))
									   Try
										   If grid.RowCount > 0 AndAlso grid.Rows(target).Visible AndAlso grid.FirstDisplayedScrollingRowIndex <> target Then
											   grid.FirstDisplayedScrollingRowIndex = target
										   End If
									   Catch
									   End Try
								   End Sub
		AddHandler grid.MouseUp, Sub(s, e)
									 down = False
									 dragging = False
								 End Sub
	End Sub

	''' <summary>Touch-drag scroll for a panel: the drag offset is applied to the
	''' panel's AutoScrollPosition; controls added later are hooked too.</summary>
	Public Shared Sub AttachPanel(panel As ScrollableControl)
		If panel Is Nothing OrElse _attached.TryGetValue(panel, Nothing) Then Exit Sub
		_attached.Add(panel, True)
		' The panel and all its children share one state, so a drag can start on any of them.
		Dim st As New PanelDrag()
		Hook(panel, panel, st)
		' Only direct children are hooked here and on ControlAdded. Controls nested deeper get no
		' handlers.
		For Each c As Control In panel.Controls
			Hook(panel, c, st)
		Next
		AddHandler panel.ControlAdded, Sub(s, e)
										   Hook(panel, e.Control, st)
									   End Sub
	End Sub

	Private NotInheritable Class PanelDrag
		Public Down As Boolean, Dragging As Boolean
		Public StartScreen As Point, StartScroll As Point
		Public Source As Control
	End Class

	Private Shared Sub SuppressClick(src As Control, panel As Control)
		' A control that is already disabled is left alone, so the timer never enables it.
		If src Is Nothing OrElse src Is panel OrElse Not src.Enabled Then Exit Sub
		' Disabled, the control cannot raise Click when the finger lifts after a drag.
		src.Enabled = False
		Dim tm As New Timer With {.Interval = 80}
		AddHandler tm.Tick, Sub()
								' Polls every 80 ms until all mouse buttons are up, then
								' re-enables. It also stops once the control is disposed.
								If Control.MouseButtons <> MouseButtons.None AndAlso Not src.IsDisposed Then Exit Sub
								tm.Stop()
								tm.Dispose()
								If Not src.IsDisposed Then src.Enabled = True
							End Sub
		tm.Start()
	End Sub

	Private Shared Sub Hook(panel As ScrollableControl, c As Control, st As PanelDrag)
		AddHandler c.MouseDown, Sub(s, e)
									st.Down = FromTouch() AndAlso e.Button = MouseButtons.Left
									st.Dragging = False
									' Screen coordinates, because the event's X/Y are relative to
									' whichever hooked control received it.
									st.StartScreen = Control.MousePosition
									' AutoScrollPosition reads back negative but is set with
									' positive values, so it is negated here.
									st.StartScroll = New Point(-panel.AutoScrollPosition.X, -panel.AutoScrollPosition.Y)
									st.Source = c
								End Sub
		AddHandler c.MouseMove, Sub(s, e)
									If Not st.Down Then Exit Sub
									Dim dy As Integer = Control.MousePosition.Y - st.StartScreen.Y
									If Not st.Dragging AndAlso Math.Abs(dy) < Threshold Then Exit Sub
									' Suppress only on the first crossing of the threshold, once
									' per gesture.
									If Not st.Dragging Then TouchScroll.SuppressClick(st.Source, panel)
									st.Dragging = True
									' Example: start scroll 300, finger down 40 px gives 260. The
									' Max keeps it from going below 0.
									panel.AutoScrollPosition = New Point(st.StartScroll.X, Math.Max(0, st.StartScroll.Y - dy))
								End Sub
		AddHandler c.MouseUp, Sub(s, e)
								  st.Down = False
								  st.Dragging = False
							  End Sub
	End Sub

End Class
