' Draws small line-art icons at runtime and caches each result by key, pixel size and colour.
' GetIcon first checks the shared cache under a lock. On a miss it renders onto a transparent
' bitmap, stores it and returns it. Draw picks the shapes for the lower-cased key; Pts and Rounded
' build the point arrays and rounded outlines it uses. Every caller asking for the same key, size
' and colour gets the same Image instance, so callers must not dispose it.
Imports System.Drawing
Imports System.Drawing.Drawing2D

''' <summary>
'''   Crisp monochrome line icons for the sidebar navigation - drawn with GDI+
'''   instead of bitmap art, so they are resolution-independent, tintable, and
'''   ship no image assets. Icons are cached per key, size and colour.
''' </summary>
Public NotInheritable Class NavIcons

    ''' <summary>
    ''' The comparer ignores case, so "Home" and "home" map to one cache entry; Draw matches them
    ''' the same way because the key is lower-cased first.
    ''' </summary>
    Private Shared ReadOnly _cache As New Dictionary(Of String, Image)(StringComparer.OrdinalIgnoreCase)

    Private Sub New()
    End Sub

    ''' <param name="key">One of: home, sales, products, purchases, customers,
    '''   suppliers, offers, users, reports, settings, exit, branch</param>
    Public Shared Function GetIcon(key As String, Optional size As Integer = 26, Optional lineColor As Color = Nothing) As Image
        ' An omitted colour arrives as Color.Empty, so white becomes the default.
        If lineColor.IsEmpty Then lineColor = Color.White
        ' For example, ("home", 26, white) gives "home|26|-1", because white's ARGB value as an
        ' Int32 is -1.
        Dim cacheKey As String = key & "|" & size & "|" & lineColor.ToArgb()
        SyncLock _cache
            Dim cached As Image = Nothing
            If _cache.TryGetValue(cacheKey, cached) Then Return cached
        End SyncLock

        ' The bitmap is deliberately not in a Using block: it outlives this call as both the
        ' cached value and the return value.
        Dim bmp As New Bitmap(size, size)
        Using g As Graphics = Graphics.FromImage(bmp)
            g.SmoothingMode = SmoothingMode.AntiAlias
            g.PixelOffsetMode = PixelOffsetMode.HighQuality
            ' The transparent background lets the icon sit on any sidebar colour.
            g.Clear(Color.Transparent)
            ' All paths are authored on a 24x24 grid and scaled to the target size.
            Dim sc As Single = size / 24.0F
            g.ScaleTransform(sc, sc)
            Using p As New Pen(lineColor, 1.8F)
                p.StartCap = LineCap.Round
                p.EndCap = LineCap.Round
                p.LineJoin = LineJoin.Round
                ' The key is lower-cased because the Select Case labels are all lower case.
                Draw(g, p, key.ToLowerInvariant())
            End Using
        End Using

        SyncLock _cache
            _cache(cacheKey) = bmp
        End SyncLock
        Return bmp
    End Function

    Private Shared Sub Draw(g As Graphics, p As Pen, key As String)
        Select Case key
            Case "home"
                ' roof line and house body
                g.DrawLines(p, Pts(3, 11, 12, 3, 21, 11))
                g.DrawLines(p, Pts(5.5F, 9.5F, 5.5F, 21, 18.5F, 21, 18.5F, 9.5F))
                g.DrawLines(p, Pts(10, 21, 10, 15, 14, 15, 14, 21))
            Case "sales"
                ' shopping cart: handle + body + wheels
                g.DrawLines(p, Pts(2, 4, 5, 4, 7.5F, 15, 18.5F, 15, 21, 7, 6.2F, 7))
                g.DrawEllipse(p, 7.5F, 18, 3, 3)
                g.DrawEllipse(p, 15.5F, 18, 3, 3)
            Case "products"
                ' isometric box
                g.DrawPolygon(p, Pts(12, 3, 20, 7.5F, 20, 16.5F, 12, 21, 4, 16.5F, 4, 7.5F))
                g.DrawLines(p, Pts(4, 7.5F, 12, 12, 20, 7.5F))
                g.DrawLine(p, 12, 12, 12, 21)
            Case "purchases"
                ' open tray with an incoming item
                Using path As GraphicsPath = Rounded(4, 8, 16, 13, 2.5F)
                    g.DrawPath(p, path)
                End Using
                g.DrawArc(p, 8.5F, 3.5F, 7, 9, 180, 180)
            Case "customers"
                ' two people: heads + shoulders
                g.DrawEllipse(p, 5.5F, 4.5F, 7, 7)
                g.DrawArc(p, 3, 14, 12, 12, 180, 180)
                g.DrawEllipse(p, 14, 6, 5, 5)
                g.DrawArc(p, 14.5F, 14.5F, 7.5F, 9, 220, 140)
            Case "suppliers"
                ' delivery truck
                g.DrawRectangle(p, 2, 6, 12, 10)
                g.DrawLines(p, Pts(14, 9, 18.5F, 9, 21.5F, 12.5F, 21.5F, 16, 14, 16))
                g.DrawEllipse(p, 4.5F, 15.5F, 4, 4)
                g.DrawEllipse(p, 15, 15.5F, 4, 4)
            Case "offers"
                ' sale tag with eyelet
                g.DrawPolygon(p, Pts(3, 3, 11.5F, 3, 21, 12.5F, 12.5F, 21, 3, 11.5F))
                g.DrawEllipse(p, 6.2F, 6.2F, 2.8F, 2.8F)
            Case "users"
                ' id card: portrait + details
                Using path As GraphicsPath = Rounded(3, 5, 18, 14, 2.5F)
                    g.DrawPath(p, path)
                End Using
                g.DrawEllipse(p, 6.8F, 8.3F, 4.4F, 4.4F)
                g.DrawArc(p, 5.5F, 13.6F, 7, 6, 180, 180)
                g.DrawLine(p, 14.5F, 10, 18, 10)
                g.DrawLine(p, 14.5F, 14, 18, 14)
            Case "reports"
                ' axis + bar chart
                g.DrawLines(p, Pts(4, 3, 4, 20, 21, 20))
                g.DrawRectangle(p, 7.5F, 12, 3, 8)
                g.DrawRectangle(p, 12.5F, 7, 3, 13)
                g.DrawRectangle(p, 17.5F, 10, 2.5F, 10)
            Case "settings"
                ' gear: 8 teeth around a ring
                g.DrawEllipse(p, 9, 9, 6, 6)
                g.DrawEllipse(p, 5.5F, 5.5F, 13, 13)
                ' Eight spokes at 45° steps run from the outer ring (radius 6.5 around 12,12) out
                ' to radius 9.3. For example, i = 2 gives a = π/2 and draws from (12, 18.5) to
                ' (12, 21.3).
                For i As Integer = 0 To 7
                    Dim a As Double = i * Math.PI / 4.0
                    g.DrawLine(p,
                               CSng(12 + 6.5 * Math.Cos(a)), CSng(12 + 6.5 * Math.Sin(a)),
                               CSng(12 + 9.3 * Math.Cos(a)), CSng(12 + 9.3 * Math.Sin(a)))
                Next
            Case "exit"
                ' power symbol
                g.DrawArc(p, 4.5F, 4.5F, 15, 15, -55, 290)
                g.DrawLine(p, 12, 2.5F, 12, 11)
            Case "branch"
                ' storefront with awning
                g.DrawRectangle(p, 5, 3, 14, 18)
                g.DrawLine(p, 9, 7.5F, 10, 7.5F)
                g.DrawLine(p, 14, 7.5F, 15, 7.5F)
                g.DrawLine(p, 9, 11.5F, 10, 11.5F)
                g.DrawLine(p, 14, 11.5F, 15, 11.5F)
                g.DrawLines(p, Pts(10.5F, 21, 10.5F, 16, 13.5F, 16, 13.5F, 21))
            ' Any unrecognised key draws a small circle, and that result is cached like any other
            ' icon.
            Case Else
                g.DrawEllipse(p, 9, 9, 6, 6)
        End Select
    End Sub

    ' flat x,y pairs -> PointF array
    Private Shared Function Pts(ParamArray xy() As Single) As PointF()
        ' Values are read as x,y pairs, so Pts(3, 11, 12, 3, 21, 11) yields three points; with an
        ' odd count, the last value is ignored.
        Dim result(xy.Length \ 2 - 1) As PointF
        For i As Integer = 0 To result.Length - 1
            result(i) = New PointF(xy(i * 2), xy(i * 2 + 1))
        Next
        Return result
    End Function

    ''' <summary>
    ''' Adds a quarter-circle of radius r at each corner, clockwise from top-left. GraphicsPath
    ''' joins consecutive arcs with straight edges, and CloseFigure adds the left edge. For example,
    ''' Rounded(4, 8, 16, 13, 2.5) uses d = 5, so the top-right arc's box starts at x = 15.
    ''' </summary>
    Private Shared Function Rounded(x As Single, y As Single, w As Single, h As Single, r As Single) As GraphicsPath
        Dim path As New GraphicsPath()
        Dim d As Single = r * 2
        path.AddArc(x, y, d, d, 180, 90)
        path.AddArc(x + w - d, y, d, d, 270, 90)
        path.AddArc(x + w - d, y + h - d, d, d, 0, 90)
        path.AddArc(x, y + h - d, d, d, 90, 90)
        path.CloseFigure()
        Return path
    End Function

End Class
