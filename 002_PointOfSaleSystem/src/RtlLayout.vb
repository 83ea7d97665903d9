''' <summary>
''' Layout helpers for the first-run setup wizard. Each one sets a control's
''' position or bounds explicitly and keeps it in place as the parent is
''' resized or laid out, instead of relying on docking.
''' </summary>
Public NotInheritable Class RtlLayout

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Pins a control's top-right <paramref name="rightMargin"/> px from the
    ''' parent's right edge, and keeps that pin as the parent is resized or
    ''' laid out. Only <c>.Location</c> is touched — never <c>.Dock</c> or
    ''' <c>.Anchor</c>. The handlers are never detached.
    ''' </summary>
    Public Shared Sub PlaceRight(ByVal control As Control, ByVal parent As Control,
                                 ByVal rightMargin As Integer, ByVal top As Integer)
        If control Is Nothing OrElse parent Is Nothing Then Return
        Dim place As Action = Sub()
                                  Try
                                      Dim w = parent.ClientSize.Width
                                      ' A parent with no width yet is skipped, and the control
                                      ' keeps its last position.
                                      If w <= 0 Then Return
                                      ' Example: a parent 400 wide, a control 120 wide and a
                                      ' margin of 10 give x = 270. Max(0) keeps a control
                                      ' wider than the parent from moving past the left edge.
                                      control.Location = New Point(Math.Max(0, w - control.Width - rightMargin), top)
                                  Catch ex As Exception
                                  End Try
                              End Sub
        ' Placing once now means the control is correct before the parent raises any event.
        place.Invoke()
        ' Each call adds two more handlers that are never removed. Calling it twice for one
        ' control runs the placement twice per event, and the parent keeps the control
        ' referenced.
        AddHandler parent.SizeChanged, Sub() place.Invoke()
        AddHandler parent.Layout, Sub() place.Invoke()
    End Sub

    ''' <summary>
    ''' Spans the parent's full width, less <paramref name="margin"/> on each side,
    ''' with a fixed <paramref name="height"/>, and keeps that span as the parent is
    ''' resized or laid out. Only the bounds are touched.
    ''' </summary>
    Public Shared Sub Stretch(ByVal control As Control, ByVal parent As Control,
                              ByVal top As Integer, ByVal height As Integer,
                              Optional ByVal margin As Integer = 4)
        If control Is Nothing OrElse parent Is Nothing Then Return
        Dim place As Action = Sub()
                                  Try
                                      Dim w = parent.ClientSize.Width
                                      If w <= 0 Then Return
                                      ' Example: width 400 with margin 4 gives a width of 392
                                      ' at x = 4. The minimum of 80 stops a narrow parent from
                                      ' producing zero or negative widths.
                                      control.SetBounds(margin, top, Math.Max(80, w - margin * 2), height)
                                  Catch ex As Exception
                                  End Try
                              End Sub
        place.Invoke()
        AddHandler parent.SizeChanged, Sub() place.Invoke()
        AddHandler parent.Layout, Sub() place.Invoke()
    End Sub

    ''' <summary>
    ''' Spans a control across the parent, pinned between <paramref name="leftMargin"/>
    ''' and <paramref name="rightMargin"/>, and holds the same span as the parent is
    ''' resized or laid out.
    ''' </summary>
    Public Shared Sub StretchBetween(ByVal control As Control, ByVal parent As Control,
                                     ByVal top As Integer, ByVal height As Integer,
                                     ByVal rightMargin As Integer, ByVal leftMargin As Integer)
        If control Is Nothing OrElse parent Is Nothing Then Return
        Dim place As Action = Sub()
                                  Try
                                      Dim w = parent.ClientSize.Width
                                      If w <= 0 Then Return
                                      ' Example: width 500, right margin 20 and left margin 30
                                      ' give the span from 30 to 480 (width 450). Below the 60
                                      ' minimum the control overruns the right margin instead
                                      ' of collapsing.
                                      control.SetBounds(leftMargin, top, Math.Max(60, w - rightMargin - leftMargin), height)
                                  Catch ex As Exception
                                  End Try
                              End Sub
        place.Invoke()
        AddHandler parent.SizeChanged, Sub() place.Invoke()
        AddHandler parent.Layout, Sub() place.Invoke()
    End Sub

End Class
