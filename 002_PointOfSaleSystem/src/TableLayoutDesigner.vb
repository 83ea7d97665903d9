''' <summary>
''' Lets the user rearrange child controls on a panel in design mode by dragging them, snapping to a
''' 10-pixel grid and to the edges of neighbouring controls, with red guide lines drawn on the
''' panel. The constructor hooks the panel's Paint and MouseUp, and RegisterControl must be called
''' for each table control so its mouse events drive the drag. Ctrl-click builds a selection that
''' follows the dragged control by the same offset and that AlignLeft and AlignTop line up. GuideX
''' and GuideY are set by the move handler, cleared on mouse-up and drawn by Paint.
''' </summary>
Public Class TableLayoutDesigner

    Private ReadOnly _panel As Panel

    Public Property IsDesignMode As Boolean = False

    Private DragStart As Point
    ''' <summary>
    ''' A value of -1 means no guide; otherwise it is the panel coordinate where Paint draws a
    ''' vertical (X) or horizontal (Y) line.
    ''' </summary>
    Private GuideX As Integer = -1
    Private GuideY As Integer = -1

    ''' <summary>
    ''' Kept in click order; the dragged control moves whether or not it is in this list.
    ''' </summary>
    Private SelectedTables As New List(Of Control)
    Private IsDragging As Boolean = False

    Public Sub New(targetPanel As Panel)
        _panel = targetPanel

        AddHandler _panel.Paint, AddressOf Panel_Paint
        AddHandler _panel.MouseUp, AddressOf Panel_MouseUp
    End Sub

    Public Sub RegisterControl(ctrl As Control)
        AddHandler ctrl.MouseDown, AddressOf Table_MouseDown
        AddHandler ctrl.MouseMove, AddressOf Table_MouseMove
        AddHandler ctrl.MouseUp, AddressOf Panel_MouseUp
    End Sub

    Public Sub EnableDesignMode(state As Boolean)
        IsDesignMode = state

        For Each ctrl As Control In _panel.Controls
            ' Every child is re-enabled in both modes; only the cursor differs, SizeAll while
            ' designing and Hand otherwise.
            ctrl.Enabled = True
            ctrl.Cursor = If(state, Cursors.SizeAll, Cursors.Hand)
        Next

        _panel.Invalidate()
    End Sub

    ' START DRAG
    Private Sub Table_MouseDown(sender As Object, e As MouseEventArgs)
        If Not IsDesignMode Then Exit Sub

        Dim tbl = DirectCast(sender, Control)

        ' Equality means Ctrl alone toggles selection; Ctrl combined with Shift or Alt starts a
        ' drag instead.
        If Control.ModifierKeys = Keys.Control Then
            If SelectedTables.Contains(tbl) Then
                SelectedTables.Remove(tbl)
                tbl.BackColor = Color.White
            Else
                SelectedTables.Add(tbl)
                tbl.BackColor = Color.LightBlue
            End If
        Else
            DragStart = e.Location
            IsDragging = True
        End If
    End Sub

    Private Sub Table_MouseMove(sender As Object, e As MouseEventArgs)
        If Not IsDesignMode Then Exit Sub
        If Not IsDragging OrElse e.Button <> MouseButtons.Left Then Exit Sub

        Dim tbl = DirectCast(sender, Control)
        Dim pt = _panel.PointToClient(Cursor.Position)

        Dim grid = 10
        Dim dx = pt.X - DragStart.X
        Dim dy = pt.Y - DragStart.Y

        Dim oldLeft = tbl.Left
        Dim oldTop = tbl.Top

        ' CInt rounds halves to even, so dx 125 gives 12.5, then 12, then Left 120, while dx 135
        ' gives 14, then 140.
        tbl.Left = CInt(dx / grid) * grid
        tbl.Top = CInt(dy / grid) * grid

        GuideX = -1
        GuideY = -1

        For Each c As Control In _panel.Controls
            If c Is tbl Then Continue For

            ' Within 9 pixels of another control's edge the grid value is replaced; if several
            ' qualify, the last one in the panel's collection wins.
            If Math.Abs(c.Left - tbl.Left) < 10 Then
                tbl.Left = c.Left
                GuideX = c.Left
            End If

            If Math.Abs(c.Top - tbl.Top) < 10 Then
                tbl.Top = c.Top
                GuideY = c.Top
            End If
        Next

        Dim deltaX = tbl.Left - oldLeft
        Dim deltaY = tbl.Top - oldTop

        ' Other selected controls shift by the net change after snapping, so the group keeps its
        ' relative spacing.
        For Each sel In SelectedTables
            If sel Is tbl Then Continue For
            sel.Left += deltaX
            sel.Top += deltaY
        Next

        _panel.Invalidate()
    End Sub

    ' END DRAG
    Private Sub Panel_MouseUp(sender As Object, e As MouseEventArgs)
        IsDragging = False
        GuideX = -1
        GuideY = -1
        _panel.Invalidate()
    End Sub

    Private Sub Panel_Paint(sender As Object, e As PaintEventArgs)
        If Not IsDesignMode Then Exit Sub

        If GuideX <> -1 Then
            Using guidePen As New Pen(Color.Red, 2)
                e.Graphics.DrawLine(guidePen, GuideX, 0, GuideX, _panel.Height)
            End Using
        End If

        If GuideY <> -1 Then
            Using guidePen As New Pen(Color.Red, 2)
                e.Graphics.DrawLine(guidePen, 0, GuideY, _panel.Width, GuideY)
            End Using
        End If
    End Sub

    Public Sub AlignLeft()
        If SelectedTables.Count < 2 Then Exit Sub
        Dim min = SelectedTables.Min(Function(x) x.Left)
        For Each t In SelectedTables
            t.Left = min
        Next
    End Sub

    Public Sub AlignTop()
        If SelectedTables.Count < 2 Then Exit Sub
        Dim min = SelectedTables.Min(Function(x) x.Top)
        For Each t In SelectedTables
            t.Top = min
        Next
    End Sub

End Class
