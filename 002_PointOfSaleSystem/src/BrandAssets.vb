Imports System.Drawing.Imaging
Imports System.IO
Imports System.Reflection

''' <summary>Embedded brand assets shared by the app windows and reports:
''' the round GarnoVel mark and the app icon. Loaded once from the
''' assembly's embedded resources.</summary>
Public NotInheritable Class BrandAssets
    Private Sub New()
    End Sub

    Private Shared _logoRound As Image
    Private Shared _appIcon As Icon
    Private Shared _iconHooked As Boolean

    ''' <summary>The round GarnoVel mark.</summary>
    Public Shared ReadOnly Property LogoRound As Image
        Get
            ' A missing resource leaves the field Nothing, so every later read repeats the
            ' lookup.
            If _logoRound Is Nothing Then _logoRound = LoadImage("GarnoVel.LogoRound.png")
            Return _logoRound
        End Get
    End Property

    ''' <summary>The GarnoVel app icon.</summary>
    Public Shared ReadOnly Property AppIcon As Icon
        Get
            ' If the icon is missing or fails to load, this stays Nothing and is retried on
            ' the next read. ApplyAppIconToAllForms then hooks nothing.
            If _appIcon Is Nothing Then
                Try
                    Using s = Assembly.GetExecutingAssembly().GetManifestResourceStream("GarnoVel.AppIcon.ico")
                        If s IsNot Nothing Then _appIcon = New Icon(s)
                    End Using
                Catch ex As Exception
                    Log_Error("BrandAssets", "AppIcon", ex)
                End Try
            End If
            Return _appIcon
        End Get
    End Property

    Private Shared Function LoadImage(name As String) As Image
        Try
            Using s = Assembly.GetExecutingAssembly().GetManifestResourceStream(name)
                ' A resource name that is not embedded yields Nothing rather than an
                ' exception.
                If s Is Nothing Then Return Nothing
                ' Fully detach from the stream before it is disposed.
                Using src = Image.FromStream(s)
                    Return New Bitmap(src)
                End Using
            End Using
        Catch ex As Exception
            Log_Error("BrandAssets", "LoadImage " & name, ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>Shows the GarnoVel icon on every window and the taskbar,
    ''' including forms that set their own icon.</summary>
    Public Shared Sub ApplyAppIconToAllForms()
        ' The Idle handler is added at most once. When there is no icon, nothing is hooked,
        ' and a later call can try again.
        If _iconHooked OrElse AppIcon Is Nothing Then Return
        _iconHooked = True
        AddHandler Application.Idle, AddressOf OnIdle
    End Sub

    ''' <summary>Runs on every idle pass of the UI loop: any open window that
    ''' does not show the GarnoVel icon gets it, and visible windows get the
    ''' shared screen style.</summary>
    Private Shared Sub OnIdle(sender As Object, e As EventArgs)
        ' Any exception silently ends this pass, and the next idle pass starts over.
        Try
            Dim ico = AppIcon
            For Each f As Form In Application.OpenForms
                ' The check is by reference against the one cached Icon. A form given any
                ' other Icon object, even one that looks the same, is overwritten on the next
                ' pass.
                If Not ReferenceEquals(f.Icon, ico) Then f.Icon = ico
                ' This runs on every idle pass, so the same visible form is styled again and
                ' again.
                If f.Visible Then ScreenStyle.Apply(f)
            Next
        Catch
        End Try
    End Sub

End Class

''' <summary>Image input and output for the app. Every place that shows or
''' stores an image shares this one pipeline:
''' <list type="bullet">
''' <item>JPEG/PNG/BMP/GIF/TIFF/… are decoded with GDI+.</item>
''' <item>What GDI+ cannot decode (such as HEIC/HEIF/AVIF) is decoded through
''' the Windows Imaging Component codecs the OS provides and handed back as a
''' standard bitmap.</item>
''' <item>Oversized images are scaled down to <see cref="MaxSide"/> —
''' resized, never cropped.</item>
''' </list>
''' </summary>
Public NotInheritable Class ImageFiles
    Private Sub New()
    End Sub

    ''' <summary>The File-Open filter that every image inlet shares.</summary>
    Public Const OpenFilter As String =
        "كل الصور|*.jpg;*.jpeg;*.jpe;*.jfif;*.png;*.bmp;*.dib;*.gif;*.tif;*.tiff;" &
        "*.ico;*.webp;*.heic;*.heif;*.avif" &
        "|JPEG|*.jpg;*.jpeg;*.jpe;*.jfif" &
        "|PNG|*.png" &
        "|BMP|*.bmp;*.dib" &
        "|GIF|*.gif" &
        "|TIFF|*.tif;*.tiff" &
        "|WEBP|*.webp" &
        "|ICO|*.ico" &
        "|كل الملفّات|*.*"

    ''' <summary>Largest kept edge, in pixels. An oversized picture is scaled
    ''' down to this — resized, never cropped.</summary>
    Public Const MaxSide As Integer = 1024

    ''' <summary>Fixed edge, in pixels, for every stored menu-item/category
    ''' picture; the margin around it is the global <see cref="Margin"/>.</summary>
    Public Const ItemSide As Integer = 512

    ''' <summary>Shows the open dialog (all the formats above) and returns the
    ''' chosen image shrunk to <see cref="MaxSide"/>, or Nothing when
    ''' cancelled. An unreadable file shows a message instead of crashing. The
    ''' caller owns (must dispose) the result.</summary>
    Public Shared Function Pick(Optional owner As IWin32Window = Nothing) As Image
        Using dlg As New OpenFileDialog()
            dlg.Filter = OpenFilter
            ' FilterIndex is 1-based, and 1 selects the "all images" entry.
            dlg.FilterIndex = 1
            dlg.CheckFileExists = True
            dlg.RestoreDirectory = True
            dlg.Title = UiText.T("اختيار صورة")
            dlg.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures)
            If dlg.ShowDialog(owner) <> DialogResult.OK Then Return Nothing
            Try
                Return Load(dlg.FileName)
            Catch ex As Exception
                MessageBox.Show(UiText.T("تعذّرت قراءة هذه الصورة.") & Environment.NewLine & ex.Message,
                                UiText.T("صورة"), MessageBoxButtons.OK, MessageBoxIcon.Warning,
                                MessageBoxDefaultButton.Button1, UiText.MsgRtl)
                Return Nothing
            End Try
        End Using
    End Function

    ''' <summary>Decodes an image of any supported format (GDI+ first, WIC for
    ''' what GDI+ cannot read) and shrinks an oversized one down (see
    ''' <see cref="MaxSide"/>). Raises on an unreadable/unsupported image.</summary>
    Public Shared Function Load(path As String) As Image
        ' Read once, so a file GDI+ rejects can be retried through WIC.
        Dim bytes = File.ReadAllBytes(path)
        Dim img As Image = Nothing
        Try
            ' Both the stream and the GDI+ image are disposed as soon as the Bitmap copy
            ' exists.
            Using ms As New MemoryStream(bytes), src = Image.FromStream(ms)
                img = New Bitmap(src)
            End Using
        Catch
            ' Any GDI+ failure, not only an unsupported format, is retried through WIC. If WIC
            ' also fails, its exception reaches the caller.
            img = LoadWithWic(bytes)
        End Try
        Return Shrink(img)
    End Function

    ''' <summary>Decodes with the WIC codecs the OS provides and returns a
    ''' standalone bitmap.</summary>
    Private Shared Function LoadWithWic(bytes As Byte()) As Image
        Using ms As New MemoryStream(bytes)
            ' OnLoad decodes all pixels before ms is disposed. Only the first frame is used,
            ' so a multi-frame file keeps its first frame.
            Dim decoder = System.Windows.Media.Imaging.BitmapDecoder.Create(
                ms,
                System.Windows.Media.Imaging.BitmapCreateOptions.PreservePixelFormat,
                System.Windows.Media.Imaging.BitmapCacheOption.OnLoad)
            ' Re-encoding to PNG in memory bridges WPF and GDI+. PNG is lossless and keeps
            ' alpha.
            Dim png As New System.Windows.Media.Imaging.PngBitmapEncoder()
            png.Frames.Add(System.Windows.Media.Imaging.BitmapFrame.Create(decoder.Frames(0)))
            Using s As New MemoryStream()
                png.Save(s)
                s.Position = 0
                ' Fully detach from the stream before it is disposed.
                Using src = Image.FromStream(s)
                    Return New Bitmap(src)
                End Using
            End Using
        End Using
    End Function

    ''' <summary>Scales an oversized image down to <see cref="MaxSide"/> with a
    ''' high-quality pass — only resized, never cropped. The outgoing image is
    ''' disposed so only the small copy survives.</summary>
    Private Shared Function Shrink(img As Image) As Image
        If img Is Nothing Then Return Nothing
        Dim big = Math.Max(img.Width, img.Height)
        ' An image already within the limit is returned as the same instance, not a copy.
        If big <= MaxSide Then Return img

        ' Example: 4000×3000 gives k = 0.256 and a result of 1024×768.
        Dim k = MaxSide / CDbl(big)
        ' Max(1, …) stops a very thin image from collapsing. 5000×2 becomes 1024×1 instead of
        ' 1024×0.
        Dim w = Math.Max(1, CInt(img.Width * k))
        Dim h = Math.Max(1, CInt(img.Height * k))
        Dim dst As New Bitmap(w, h, PixelFormat.Format32bppArgb)
        Using g = Graphics.FromImage(dst)
            g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
            g.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            g.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality
            ' SourceCopy writes the source alpha as-is instead of blending it onto the empty
            ' canvas.
            g.CompositingMode = Drawing2D.CompositingMode.SourceCopy
            Using wrap As New ImageAttributes()
                ' TileFlipXY mirrors pixels past the edge during sampling. This keeps the
                ' bicubic filter from pulling a faint border into the result.
                wrap.SetWrapMode(Drawing2D.WrapMode.TileFlipXY)
                g.DrawImage(img, New Rectangle(0, 0, w, h), 0, 0, img.Width, img.Height, GraphicsUnit.Pixel, wrap)
            End Using
        End Using
        ' The input image is disposed whenever a smaller copy is returned, so only the
        ' returned image may be used afterwards.
        img.Dispose()
        Return dst
    End Function

    ''' <summary>Serializes an image for storage/transport — PNG when any pixel
    ''' is transparent, otherwise JPEG for a smaller footprint.</summary>
    Public Shared Function ToBytes(img As Image) As Byte()
        ' Nothing produces an empty array, never Nothing.
        If img Is Nothing Then Return New Byte() {}
        Using ms As New MemoryStream()
            ' JPEG cannot store alpha, so one partly transparent pixel is enough to force PNG.
            If HasTransparency(img) Then
                img.Save(ms, Imaging.ImageFormat.Png)
            Else
                img.Save(ms, Imaging.ImageFormat.Jpeg)
            End If
            Return ms.ToArray()
        End Using
    End Function

    Private Shared Function HasTransparency(img As Image) As Boolean
        If Not Image.IsAlphaPixelFormat(img.PixelFormat) Then Return False
        Dim bmp = TryCast(img, Bitmap)
        ' An alpha-capable image that is not a Bitmap cannot be scanned here and is treated as
        ' transparent.
        If bmp Is Nothing Then Return True
        Dim rect As New Rectangle(0, 0, bmp.Width, bmp.Height)
        Dim data As Imaging.BitmapData = Nothing
        Try
            ' Locking as 32bppArgb has GDI+ convert any alpha format to BGRA, so every fourth
            ' byte is alpha.
            data = bmp.LockBits(rect, Imaging.ImageLockMode.[ReadOnly], Imaging.PixelFormat.Format32bppArgb)
            ' Stride is negative for bottom-up bitmaps. Abs gives the row length, and Scan0 +
            ' y × Stride still reaches row y.
            Dim stride = Math.Abs(data.Stride)
            Dim buffer(stride - 1) As Byte
            For y = 0 To bmp.Height - 1
                Runtime.InteropServices.Marshal.Copy(IntPtr.Add(data.Scan0, y * data.Stride), buffer, 0, stride)
                ' Only the first Width × 4 bytes of a row are pixels. The rest is padding.
                For x = 0 To bmp.Width * 4 - 1 Step 4
                    If buffer(x + 3) < 255 Then Return True
                Next
            Next
            Return False
        Catch
            ' If the scan fails, the result leans toward PNG, which loses nothing.
            Return True
        Finally
            If data IsNot Nothing Then bmp.UnlockBits(data)
        End Try
    End Function

    ''' <summary>Writes an image's stored bytes into a stream.</summary>
    Public Shared Sub WriteTo(ms As System.IO.Stream, img As Image)
        Dim buf = ToBytes(img)
        ms.Write(buf, 0, buf.Length)
    End Sub

    ''' <summary>The global image margin: 5% of the stored edge, so a bigger
    ''' image keeps a proportionally bigger margin.</summary>
    Public Shared Function Margin(side As Integer) As Integer
        ' Example: a 512 edge gives CInt(25.6) = 26 pixels on each side.
        Return CInt(side * 0.05)
    End Function

    ''' <summary>Produces the canonical item image: the picture's content (see
    ''' <see cref="ContentBounds"/>) is cut to a centred square and drawn on a
    ''' square canvas of the given edge (transparent when the source has
    ''' transparency, else white) inside the global <see cref="Margin"/>
    ''' frame.</summary>
    Public Shared Function Normalize(img As Image, Optional side As Integer = ItemSide) As Image
        If img Is Nothing Then Return Nothing
        Dim keepTransparent = HasTransparency(img)
        Dim src = ContentBounds(img)
        ' The square uses the shorter side of the content box. The longer side is trimmed
        ' equally at both ends.
        Dim square = Math.Max(1, Math.Min(src.Width, src.Height))
        ' Example: content of 300×200 at (10,20) gives a 200 square at (60,20).
        Dim sq As New Rectangle(src.X + (src.Width - square) \ 2, src.Y + (src.Height - square) \ 2, square, square)

        Dim bmp As New Bitmap(side, side,
            If(keepTransparent, PixelFormat.Format32bppArgb, PixelFormat.Format24bppRgb))
        Using g = Graphics.FromImage(bmp)
            g.Clear(If(keepTransparent, Color.Transparent, Color.White))
            g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
            g.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            g.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality
            Using wrap As New ImageAttributes()
                wrap.SetWrapMode(Drawing2D.WrapMode.TileFlipXY)
                Dim inset = Margin(side)
                ' The drawn area is side − 2 × margin. For 512, that is 460×460 placed at
                ' (26,26).
                g.DrawImage(img, New Rectangle(inset, inset, side - 2 * inset, side - 2 * inset),
                            sq.X, sq.Y, sq.Width, sq.Height, GraphicsUnit.Pixel, wrap)
            End Using
        End Using
        Return bmp
    End Function

    ''' <summary>The picture's real content: the bounding box of everything that
    ''' is not near-transparent and not near-white. A box narrower or shorter
    ''' than an eighth of the frame is treated as "no content" (whole
    ''' frame). ink gets the box before that fallback (empty when nothing is
    ''' drawn).</summary>
    Public Shared Function ContentBounds(img As Image, Optional ByRef ink As Rectangle = Nothing) As Rectangle
        Dim full As New Rectangle(0, 0, img.Width, img.Height)
        ink = Rectangle.Empty
        Try
            ' Redrawing onto a 32bpp ARGB copy gives one known byte layout, whatever the
            ' source format.
            Using work As New Bitmap(img.Width, img.Height, PixelFormat.Format32bppArgb)
                Using gr = Graphics.FromImage(work)
                    gr.DrawImage(img, full)
                End Using
                Dim d = work.LockBits(full, Imaging.ImageLockMode.[ReadOnly], PixelFormat.Format32bppArgb)
                Dim minX = img.Width, minY = img.Height, maxX = -1, maxY = -1
                Try
                    Dim stride = Math.Abs(d.Stride)
                    Dim buf(stride - 1) As Byte
                    For y = 0 To work.Height - 1
                        Runtime.InteropServices.Marshal.Copy(IntPtr.Add(d.Scan0, y * d.Stride), buf, 0, stride)
                        For x = 0 To work.Width - 1
                            Dim i = x * 4
                            ' A pixel counts as blank when alpha is below 24, or when all
                            ' three colour bytes are 236 or more.
                            Dim blank = buf(i + 3) < 24 OrElse
                                        (buf(i) >= 236 AndAlso buf(i + 1) >= 236 AndAlso buf(i + 2) >= 236)
                            If Not blank Then
                                If x < minX Then minX = x
                                If x > maxX Then maxX = x
                                If y < minY Then minY = y
                                If y > maxY Then maxY = y
                            End If
                        Next
                    Next
                Finally
                    work.UnlockBits(d)
                End Try
                If maxX < 0 Then Return full ' fully empty image: keep it whole
                Dim r = Rectangle.FromLTRB(minX, minY, maxX + 1, maxY + 1)
                ink = r
                ' Example: in a 512 frame, content under 64 pixels in either direction is
                ' ignored and the whole frame is used.
                If r.Width < img.Width \ 8 OrElse r.Height < img.Height \ 8 Then Return full
                Return r
            End Using
        Catch
            ' On any failure the whole frame is used, so Normalize still produces an image.
            Return full
        End Try
    End Function

    ''' <summary>Writes an item image to a stream, normalized through
    ''' <see cref="Normalize"/> at the item edge.</summary>
    Public Shared Sub WriteItemImage(ms As System.IO.Stream, img As Image)
        If img Is Nothing Then Return
        ' Only the normalized copy is disposed here. The caller keeps ownership of img.
        Using norm = Normalize(img, ItemSide)
            WriteTo(ms, norm)
        End Using
    End Sub

    ''' <summary>Idempotent pass: re-encodes every stored item picture (menu
    ''' items + category pictures) into the canonical form. An image already at
    ''' the item edge whose content starts within 4 pixels of the canonical
    ''' margin is skipped. Returns how many were newly normalised / failed.</summary>
    Public Shared Function NormalizeStored(connectionString As String) As Tuple(Of Integer, Integer)
        ' ok counts rewritten rows and failed counts rows that threw. Skipped rows are counted
        ' in neither.
        Dim ok = 0, failed = 0
        ' (table, key column, image column) for every stored item image.
        Dim targets As String()() = {
            New String() {"Tbl_Products", "ID", "Items"},
            New String() {"Tbl_GroupItems", "ID", "GroupImage"}
        }
        For Each tgt In targets
            ' Read every current image first and close the reader, then
            ' rewrite on the same connection.
            Dim rows As New List(Of Tuple(Of Object, Byte()))
            ' An open data reader blocks other commands on the same connection unless MARS is
            ' enabled.
            Using cn As New Data.SqlClient.SqlConnection(connectionString)
                cn.Open()
                Using cmd As New Data.SqlClient.SqlCommand("SELECT [" & tgt(1) & "], [" & tgt(2) & "] FROM dbo.[" & tgt(0) & "] WHERE [" & tgt(2) & "] IS NOT NULL AND DATALENGTH([" & tgt(2) & "]) > 0", cn)
                    Using rd = cmd.ExecuteReader()
                        While rd.Read()
                            rows.Add(Tuple.Create(rd.GetValue(0), DirectCast(rd.GetValue(1), Byte())))
                        End While
                    End Using
                End Using
                For Each r In rows
                    Try
                        Dim canonical As Byte()
                        Using ms As New System.IO.MemoryStream(r.Item2)
                            Using src = Image.FromStream(ms)
                                ' Already in the canonical form: leave it alone.
                                If src.Width = ImageFiles.ItemSide AndAlso src.Height = ImageFiles.ItemSide Then
                                    Dim ink As Rectangle
                                    Dim b = ImageFiles.ContentBounds(src, ink)
                                    Dim m = ImageFiles.Margin(ImageFiles.ItemSide)
                                    ' A stored image is skipped when its nearest content edge
                                    ' is within 4 pixels of the 26-pixel margin, that is, at
                                    ' 22 to 30.
                                    If Math.Abs(Math.Min(b.Left, b.Top) - m) <= 4 Then Continue For
                                    ' When the content box fell back to the whole frame, an
                                    ' image whose drawn pixels all lie inside the margin band
                                    ' (or that is blank) is already canonical.
                                    If b = New Rectangle(0, 0, src.Width, src.Height) AndAlso (ink.IsEmpty OrElse Rectangle.Inflate(b, 4 - m, 4 - m).Contains(ink)) Then Continue For
                                End If
                                ' The own copy detaches the pixels from the memory stream
                                ' before Normalize reads them.
                                Using own As New Bitmap(src)
                                    Using norm = Normalize(own, ItemSide)
                                        canonical = ToBytes(norm)
                                    End Using
                                End Using
                            End Using
                        End Using
                        ' The table and column names come only from the fixed targets list.
                        ' The values travel as parameters.
                        Using w = New Data.SqlClient.SqlCommand("UPDATE dbo.[" & tgt(0) & "] SET [" & tgt(2) & "] = @b WHERE [" & tgt(1) & "] = @id", cn)
                            ' A size of -1 means varbinary(max), so an image of any length is
                            ' sent whole.
                            w.Parameters.Add("@b", Data.SqlDbType.VarBinary, -1).Value = canonical
                            w.Parameters.AddWithValue("@id", r.Item1)
                            w.ExecuteNonQuery()
                        End Using
                        ok += 1
                    Catch
                        failed += 1 ' never break startup over one image
                    End Try
                Next
            End Using
        Next
        Return Tuple.Create(ok, failed)
    End Function

End Class
