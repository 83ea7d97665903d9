' Draws a fixed set of single-colour outline icons as bitmaps and memoises each result. Get_
' builds a cache key from the kind, pixel size and colour, returns the stored bitmap on a hit, and
' otherwise renders one by scaling a 20-unit grid to the requested size and handing a round-capped
' pen to Draw. Draw picks the shape with a Select Case on the kind, using lines, ellipses, arcs
' and rounded paths from ModernTheme, all in grid units. The cache is a shared dictionary that
' Get_ only ever adds to.
Option Strict On
Option Explicit On
Imports System.Drawing
Imports System.Drawing.Drawing2D

''' <summary>
''' Consistent 1.6px line-icon set. Icons are cached per Kind/size/colour.
''' Drawn on a 20x20 grid.
''' </summary>
Public NotInheritable Class LineIcons
    ''' <summary>
    ''' The class holds only shared members and is not instantiated.
    ''' </summary>
    Private Sub New()
    End Sub

    Public Enum Kind
        Search
        Import
        Export
        Scales
        Details
        Stores
        Link
        Flavor
        Swap
        Barcode
        Generate
        Trash
        Add
        Edit
        Refresh
        Save
        Cancel
        Print
        FolderAdd
        Calculator
        ClearAll
        SearchDetails
        Pause
        Check
        Wallet
        Drawer
        Keyboard
        Cash
        Gear
        Calendar
        CalendarCheck
        Delivery
        Reports
        Branches
        Purchases
        Customers
        Expenses
        Dashboard
        People
    End Enum

    ''' <summary>
    ''' The same Bitmap object is returned to every caller asking with the same key, so it is shared
    ''' rather than owned by any one caller, and Get_ never removes entries.
    ''' </summary>
    Private Shared ReadOnly _cache As New Dictionary(Of String, Bitmap)()

    Public Shared Function Get_(icon As Kind, size As Integer, color As Color) As Bitmap
        ' Example: Kind.Search at 24px in opaque white gives "Search@24#-1", since
        ' Color.White.ToArgb() is -1; another size or colour yields a separate bitmap.
        Dim key = icon.ToString() & "@" & size & "#" & color.ToArgb()
        Dim cached As Bitmap = Nothing
        If _cache.TryGetValue(key, cached) Then Return cached

        ' A new Bitmap starts fully transparent, so only the strokes end up opaque.
        Dim bmp As New Bitmap(size, size)
        Using g = Graphics.FromImage(bmp)
            g.SmoothingMode = SmoothingMode.AntiAlias
            g.PixelOffsetMode = PixelOffsetMode.HighQuality
            ' Example: size 24 scales by 1.2, so the 20-unit grid fills the bitmap and the
            ' 1.6-unit pen strokes at about 1.92px; at 16px the factor is 0.8 and strokes are
            ' about 1.28px.
            g.ScaleTransform(size / 20.0F, size / 20.0F)
            Using pen As New Pen(color, 1.6F)
                ' Round caps and joins soften ends and corners, and turn the very short segments
                ' in Keyboard and Calculator into round dots.
                pen.StartCap = LineCap.Round
                pen.EndCap = LineCap.Round
                pen.LineJoin = LineJoin.Round
                Draw(g, pen, icon)
            End Using
        End Using

        _cache(key) = bmp
        Return bmp
    End Function

    ''' <summary>
    ''' Coordinates are 20x20 grid units already scaled by Get_; p carries the colour and width, and
    ''' some cases make extra pens from p.Color at other widths.
    ''' </summary>
    Private Shared Sub Draw(g As Graphics, p As Pen, icon As Kind)
        Select Case icon
            Case Kind.Search
                g.DrawEllipse(p, 3, 3, 10, 10)
                g.DrawLine(p, 11.6F, 11.6F, 17, 17)

            Case Kind.Import
                g.DrawLine(p, 10, 3, 10, 12.5F)
                g.DrawLines(p, New PointF() {New PointF(6, 9), New PointF(10, 13), New PointF(14, 9)})
                g.DrawLines(p, New PointF() {New PointF(3.5F, 13), New PointF(3.5F, 16.5F), New PointF(16.5F, 16.5F), New PointF(16.5F, 13)})

            Case Kind.Export
                g.DrawLine(p, 10, 13, 10, 3.5F)
                g.DrawLines(p, New PointF() {New PointF(6, 7), New PointF(10, 3), New PointF(14, 7)})
                g.DrawLines(p, New PointF() {New PointF(3.5F, 13), New PointF(3.5F, 16.5F), New PointF(16.5F, 16.5F), New PointF(16.5F, 13)})

            Case Kind.Scales
                g.DrawLine(p, 10, 3, 10, 16.5F)
                g.DrawLine(p, 6.5F, 16.5F, 13.5F, 16.5F)
                g.DrawLine(p, 3.5F, 5.5F, 16.5F, 5.5F)
                ' Each pan is a triangle closed by repeating its first point, hanging from an end
                ' of the beam at y=5.5.
                g.DrawLines(p, New PointF() {New PointF(3.5F, 5.5F), New PointF(1.8F, 10.5F), New PointF(5.2F, 10.5F), New PointF(3.5F, 5.5F)})
                g.DrawLines(p, New PointF() {New PointF(16.5F, 5.5F), New PointF(14.8F, 10.5F), New PointF(18.2F, 10.5F), New PointF(16.5F, 5.5F)})

            Case Kind.Details
                For Each y In New Single() {5, 10, 15}
                    ' Each row is a 1-unit bullet stroke followed by a 10-unit text line, at y =
                    ' 5, 10 and 15.
                    g.DrawLine(p, 3, y, 4, y)
                    g.DrawLine(p, 7, y, 17, y)
                Next

            Case Kind.Stores
                g.DrawLines(p, New PointF() {New PointF(3, 8), New PointF(10, 3.5F), New PointF(17, 8)})
                g.DrawRectangle(p, 4.5F, 8, 11, 8.5F)
                g.DrawLine(p, 8, 16.5F, 8, 11.5F)
                g.DrawLine(p, 8, 11.5F, 12, 11.5F)
                g.DrawLine(p, 12, 11.5F, 12, 16.5F)

            Case Kind.Link
                ' Two rounded 9x6 rectangles overlapping between x=9 and x=11 form a pair of
                ' links.
                Using c = ModernTheme.RoundedPath(New Rectangle(2, 7, 9, 6), 3)
                    g.DrawPath(p, c)
                End Using
                Using c2 = ModernTheme.RoundedPath(New Rectangle(9, 7, 9, 6), 3)
                    g.DrawPath(p, c2)
                End Using

            Case Kind.Flavor
                Using c As New GraphicsPath()
                    ' Drop outline: a curve from the top point (10,3) down the left side, the
                    ' lower half of an ellipse centred at (10,12) swept from 180 degrees back
                    ' through 90 to 0, then a curve back up to the top; the path joins the
                    ' half-unit gaps between segments with straight lines.
                    c.AddBezier(10, 3, 6, 8, 4.5F, 10.5F, 4.5F, 12.5F)
                    c.AddArc(4.5F, 7, 11, 10, 180, -180)
                    c.AddBezier(15.5F, 12.5F, 15.5F, 10.5F, 14, 8, 10, 3)
                    g.DrawPath(p, c)
                End Using

            Case Kind.Swap
                g.DrawLine(p, 3, 7, 16, 7)
                g.DrawLines(p, New PointF() {New PointF(13, 4), New PointF(16.5F, 7), New PointF(13, 10)})
                g.DrawLine(p, 17, 13, 4, 13)
                g.DrawLines(p, New PointF() {New PointF(7, 10), New PointF(3.5F, 13), New PointF(7, 16)})

            Case Kind.Barcode
                ' 2-unit bars at x = 3.5, 8.5, 12 and 16.5 alternate with 1-unit bars at 6, 10.5
                ' and 14.2, all spanning y=4 to 16.
                Using thick As New Pen(p.Color, 1.0F)
                    Using tall As New Pen(p.Color, 2.0F)
                        For Each x In New Single() {3.5F, 8.5F, 12, 16.5F}
                            g.DrawLine(tall, x, 4, x, 16)
                        Next
                        For Each x In New Single() {6, 10.5F, 14.2F}
                            g.DrawLine(thick, x, 4, x, 16)
                        Next
                    End Using
                End Using

            Case Kind.Generate
                ' Three bars on the left, a plus sign centred at (15,6) and a short dash at y=16.
                Using thick As New Pen(p.Color, 1.8F)
                    For Each x In New Single() {3, 6.5F, 9}
                        g.DrawLine(thick, x, 6, x, 16)
                    Next
                End Using
                g.DrawLine(p, 15, 2.5F, 15, 9.5F)
                g.DrawLine(p, 11.5F, 6, 18.5F, 6)
                g.DrawLine(p, 13, 16, 17.5F, 16)

            Case Kind.Trash
                g.DrawLine(p, 3.5F, 5.5F, 16.5F, 5.5F)
                g.DrawLines(p, New PointF() {New PointF(8, 5.5F), New PointF(8, 3), New PointF(12, 3), New PointF(12, 5.5F)})
                g.DrawLines(p, New PointF() {New PointF(5, 5.5F), New PointF(6, 17), New PointF(14, 17), New PointF(15, 5.5F)})
                g.DrawLine(p, 8.5F, 8.5F, 8.5F, 14)
                g.DrawLine(p, 11.5F, 8.5F, 11.5F, 14)

            Case Kind.Add
                g.DrawEllipse(p, 2.5F, 2.5F, 15, 15)
                g.DrawLine(p, 10, 6.5F, 10, 13.5F)
                g.DrawLine(p, 6.5F, 10, 13.5F, 10)

            Case Kind.Edit
                ' Pencil body as one closed outline, with the tip at the lower left and a cross
                ' line marking the end cap.
                g.DrawLines(p, New PointF() {New PointF(3.5F, 16.5F), New PointF(4.2F, 12.8F), New PointF(13.2F, 3.8F), _
                                             New PointF(16.2F, 6.8F), New PointF(7.2F, 15.8F), New PointF(3.5F, 16.5F)})
                g.DrawLine(p, 11.2F, 5.8F, 14.2F, 8.8F)

            Case Kind.Refresh
                ' GDI+ measures angles clockwise from the positive x axis, so the arc runs from
                ' -60 to 230 degrees, leaving a 70-degree gap across the top; its start point is
                ' about (13.25, 4.37), where the arrowhead sits.
                g.DrawArc(p, 3.5F, 3.5F, 13, 13, -60, 290)
                g.DrawLines(p, New PointF() {New PointF(13.2F, 2.6F), New PointF(13.6F, 5.4F), New PointF(10.8F, 6)})

            Case Kind.Save
                Using c = ModernTheme.RoundedPath(New Rectangle(3, 3, 14, 14), 2)
                    g.DrawPath(p, c)
                End Using
                ' Shutter at the top and label panel at the bottom inside the rounded body.
                g.DrawRectangle(p, 6.5F, 3, 7, 4.5F)
                g.DrawRectangle(p, 6, 11, 8, 6)

            Case Kind.Cancel
                g.DrawEllipse(p, 2.5F, 2.5F, 15, 15)
                g.DrawLine(p, 7, 7, 13, 13)
                g.DrawLine(p, 13, 7, 7, 13)

            Case Kind.Pause
                g.DrawEllipse(p, 2.5F, 2.5F, 15, 15)
                g.DrawLine(p, 8, 7, 8, 13)
                g.DrawLine(p, 12, 7, 12, 13)

            Case Kind.Check
                g.DrawEllipse(p, 2.5F, 2.5F, 15, 15)
                g.DrawLines(p, New PointF() {New PointF(6.5F, 10.5F), New PointF(9, 13), New PointF(13.5F, 7.5F)})

            Case Kind.Wallet
                g.DrawRectangle(p, 2.5F, 5, 15, 11)
                g.DrawLine(p, 2.5F, 8, 17.5F, 8)
                g.DrawLine(p, 12.5F, 12.5F, 15, 12.5F)

            Case Kind.Drawer
                g.DrawRectangle(p, 3, 3.5F, 14, 6)
                g.DrawRectangle(p, 2, 9.5F, 16, 7)
                g.DrawLine(p, 8, 13, 12, 13)

            Case Kind.Keyboard
                g.DrawRectangle(p, 2, 5.5F, 16, 10)
                For Each x In New Single() {5.5F, 8.5F, 11.5F, 14.5F}
                    ' A 0.2-unit round-capped stroke renders as a dot, giving four key dots above
                    ' a space bar.
                    g.DrawLine(p, x, 8.5F, x + 0.2F, 8.5F)
                Next
                g.DrawLine(p, 6.5F, 12.5F, 13.5F, 12.5F)

            ' Both calendar kinds share the frame, header rule and two binding tabs, and differ
            ' only in the mark drawn inside.
            Case Kind.Calendar, Kind.CalendarCheck
                Using c = ModernTheme.RoundedPath(New Rectangle(3, 4, 14, 13), 2)
                    g.DrawPath(p, c)
                End Using
                g.DrawLine(p, 3, 8.5F, 17, 8.5F)
                g.DrawLine(p, 7, 2.5F, 7, 5.5F)
                g.DrawLine(p, 13, 2.5F, 13, 5.5F)
                If icon = Kind.CalendarCheck Then
                    g.DrawLines(p, New PointF() {New PointF(7, 12.8F), New PointF(9.2F, 14.8F), New PointF(13.2F, 10.8F)})
                Else
                    g.DrawLine(p, 10, 10.8F, 10, 14.8F)
                    g.DrawLine(p, 8, 12.8F, 12, 12.8F)
                End If

            Case Kind.Delivery
                g.DrawRectangle(p, 2, 5, 10, 9)
                ' Cab outline attached to the right side of the cargo box, with two wheels
                ' straddling the bottom edge at y=13.
                g.DrawLines(p, New PointF() {New PointF(12, 8), New PointF(15.5F, 8), New PointF(18, 11), New PointF(18, 14), New PointF(12, 14)})
                g.DrawEllipse(p, 4.5F, 13, 3.4F, 3.4F)
                g.DrawEllipse(p, 13, 13, 3.4F, 3.4F)

            Case Kind.Cash
                g.DrawRectangle(p, 2, 5.5F, 16, 9.5F)
                g.DrawEllipse(p, 7.5F, 7.7F, 5, 5)

            Case Kind.Gear
                g.DrawEllipse(p, 7, 7, 6, 6)
                For i = 0 To 7
                    ' Eight spokes at 45-degree steps run from radius 5.2 to 7.5 around (10,10),
                    ' outside the radius-3 hub; e.g. i = 2 gives a = pi/2 and a spoke from (10,
                    ' 15.2) to (10, 17.5).
                    Dim a = i * Math.PI / 4.0
                    g.DrawLine(p, CSng(10 + 5.2 * Math.Cos(a)), CSng(10 + 5.2 * Math.Sin(a)), _
                               CSng(10 + 7.5 * Math.Cos(a)), CSng(10 + 7.5 * Math.Sin(a)))
                Next

            Case Kind.Print
                g.DrawRectangle(p, 6, 2.5F, 8, 4.5F)
                Using c = ModernTheme.RoundedPath(New Rectangle(2, 7, 16, 7), 2)
                    g.DrawPath(p, c)
                End Using
                g.DrawRectangle(p, 6, 11.5F, 8, 6)

            Case Kind.FolderAdd
                g.DrawLines(p, New PointF() {New PointF(2.5F, 15.5F), New PointF(2.5F, 4.5F), New PointF(7.5F, 4.5F), _
                                             New PointF(9, 6.5F), New PointF(17.5F, 6.5F), New PointF(17.5F, 15.5F), New PointF(2.5F, 15.5F)})
                g.DrawLine(p, 10, 8.8F, 10, 13.6F)
                g.DrawLine(p, 7.6F, 11.2F, 12.4F, 11.2F)

            Case Kind.Calculator
                Using c = ModernTheme.RoundedPath(New Rectangle(4, 2, 12, 16), 2)
                    g.DrawPath(p, c)
                End Using
                g.DrawRectangle(p, 6.5F, 4.5F, 7, 3)
                For Each y In New Single() {11, 14.5F}
                    For Each x In New Single() {7, 10, 13}
                        ' 0.1-unit round-capped strokes act as a 3x2 grid of key dots below the
                        ' display.
                        g.DrawLine(p, x, y, x + 0.1F, y)
                    Next
                Next

            Case Kind.ClearAll
                g.DrawLine(p, 2.5F, 5, 11, 5)
                g.DrawLine(p, 2.5F, 10, 9, 10)
                g.DrawLine(p, 2.5F, 15, 8, 15)
                g.DrawLine(p, 12, 10, 17.5F, 15.5F)
                g.DrawLine(p, 17.5F, 10, 12, 15.5F)

            Case Kind.SearchDetails
                g.DrawLine(p, 2.5F, 4.5F, 9, 4.5F)
                g.DrawLine(p, 2.5F, 9, 6.5F, 9)
                g.DrawLine(p, 2.5F, 13.5F, 6.5F, 13.5F)
                g.DrawEllipse(p, 8.5F, 7, 7, 7)
                g.DrawLine(p, 14.3F, 12.8F, 17.5F, 16)
            Case Kind.Reports
                g.DrawRectangle(p, 3.5F, 2.5F, 13, 15)
                g.DrawLine(p, 7, 14.5F, 7, 11)
                g.DrawLine(p, 10, 14.5F, 10, 7)
                g.DrawLine(p, 13, 14.5F, 13, 9.5F)

            Case Kind.Branches
                g.DrawEllipse(p, 7.5F, 2.5F, 5, 5)
                g.DrawEllipse(p, 2, 12.5F, 5, 5)
                g.DrawEllipse(p, 13, 12.5F, 5, 5)
                ' Connector rises from the left node to y=10, crosses to x=15.5 and drops to the
                ' right node; the next line joins it to the top node.
                g.DrawLines(p, New PointF() {New PointF(4.5F, 12.5F), New PointF(4.5F, 10), New PointF(15.5F, 10), New PointF(15.5F, 12.5F)})
                g.DrawLine(p, 10, 7.5F, 10, 10)

            Case Kind.Purchases
                ' Handle at the top left, then the basket outline ending back at its upper rim,
                ' with wheels below at y=14.8.
                g.DrawLines(p, New PointF() {New PointF(2, 3.5F), New PointF(4.5F, 3.5F), New PointF(6.5F, 13), New PointF(15.5F, 13), New PointF(17.5F, 6), New PointF(5.2F, 6)})
                g.DrawEllipse(p, 6.5F, 14.8F, 2.4F, 2.4F)
                g.DrawEllipse(p, 13, 14.8F, 2.4F, 2.4F)

            Case Kind.Customers
                g.DrawEllipse(p, 6.5F, 2.5F, 7, 7)
                ' A 180-degree sweep starting at 180 degrees draws the upper half of the ellipse,
                ' a shoulder line from y=11.5 to 17 under the head.
                g.DrawArc(p, 3.5F, 11.5F, 13, 11, 180, 180)

            Case Kind.Expenses
                g.DrawLines(p, New PointF() {New PointF(4, 2.5F), New PointF(16, 2.5F), New PointF(16, 17.5F), New PointF(14, 16), New PointF(12, 17.5F), _
                                             New PointF(10, 16), New PointF(8, 17.5F), New PointF(6, 16), New PointF(4, 17.5F), New PointF(4, 2.5F)})
                g.DrawLine(p, 7, 7, 13, 7)
                g.DrawLine(p, 7, 11, 13, 11)

            Case Kind.Dashboard
                g.DrawRectangle(p, 2.5F, 2.5F, 6.5F, 8)
                g.DrawRectangle(p, 11, 2.5F, 6.5F, 4.5F)
                g.DrawRectangle(p, 2.5F, 12.5F, 6.5F, 5)
                ' Four panels in two columns, with the tall and short panels swapped between
                ' columns.
                g.DrawRectangle(p, 11, 9, 6.5F, 8.5F)

            Case Kind.People
                g.DrawEllipse(p, 3, 4, 5.5F, 5.5F)
                g.DrawEllipse(p, 11.5F, 4, 5.5F, 5.5F)
                ' Each shoulder is the upper half of an ellipse, one under each head.
                g.DrawArc(p, 1, 11.5F, 9.5F, 9, 180, 180)
                g.DrawArc(p, 9.5F, 11.5F, 9.5F, 9, 180, 180)
        End Select
    End Sub
End Class
