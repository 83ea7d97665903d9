Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports QRCoder

''' <summary>Item label codes: QR and Code 128 images, the label layout, and label printing.</summary>
Public NotInheritable Class ItemCodes
    Private Sub New()
    End Sub

    ''' <summary>What one item label shows. Blank texts are left off.</summary>
    Public Class LabelContent
        Public Property Barcode As String = ""
        Public Property ItemName As String = ""
        Public Property Company As String = ""
        Public Property Telephone As String = ""
        Public Property Price As String = ""
        Public Property ShowBars As Boolean
        Public Property ShowCode As Boolean
        Public Property ShowQr As Boolean
    End Class

    ''' <summary>The QR code of the text, pixelsPerModule pixels a module; Nothing for blank text.</summary>
    Public Shared Function QrImage(text As String, pixelsPerModule As Integer) As Bitmap
        If String.IsNullOrWhiteSpace(text) Then Return Nothing
        Using gen As New QRCodeGenerator(), data As QRCodeData = gen.CreateQrCode(text, QRCodeGenerator.ECCLevel.Q), qr As New QRCode(data)
            Return qr.GetGraphic(Math.Max(1, pixelsPerModule))
        End Using
    End Function

    ''' <summary>Code 128 bars of the text with their quiet zones, moduleWidth pixels a module, height pixels high;
    ''' Nothing for blank text or text Code 128 can't carry.</summary>
    Public Shared Function BarcodeImage(text As String, moduleWidth As Integer, height As Integer) As Bitmap
        Dim bars As Boolean() = BarModules(text)
        If bars Is Nothing Then Return Nothing
        Dim w As Integer = Math.Max(1, moduleWidth)
        Dim bmp As New Bitmap(bars.Length * w, Math.Max(1, height))
        Using g As Graphics = Graphics.FromImage(bmp)
            g.Clear(Color.White)
            For x As Integer = 0 To bars.Length - 1
                If bars(x) Then g.FillRectangle(Brushes.Black, x * w, 0, w, bmp.Height)
            Next
        End Using
        Return bmp
    End Function

    ''' <summary>Lays the label out in bounds: company and name on top, then the QR and/or bars,
    ''' the code, the price and the telephone at the bottom.</summary>
    Public Shared Sub DrawLabel(g As Graphics, bounds As Rectangle, content As LabelContent)
        If content Is Nothing Then Return
        Dim code As String = If(content.Barcode, "").Trim()
        Using small As New Font("Tahoma", 7.0F), bold As New Font("Tahoma", 8.0F, FontStyle.Bold)
            Dim top As Single = bounds.Top
            Dim bottom As Single = bounds.Bottom
            top = TextLine(g, content.Company, small, bounds, top, False)
            top = TextLine(g, content.ItemName, bold, bounds, top, False)
            bottom = TextLine(g, content.Telephone, small, bounds, bottom, True)
            bottom = TextLine(g, content.Price, bold, bounds, bottom, True)
            If code.Length = 0 Then Return
            If content.ShowCode Then bottom = TextLine(g, code, small, bounds, bottom, True)

            Dim area As New RectangleF(bounds.Left, top + 1, bounds.Width, bottom - top - 2)
            If area.Height <= 0 Then Return
            Dim oldSmoothing = g.SmoothingMode
            g.SmoothingMode = SmoothingMode.None
            If content.ShowQr Then
                Dim side As Single = Math.Min(area.Height, If(content.ShowBars, area.Width / 3, area.Width))
                Dim left As Single = If(content.ShowBars, area.Left, area.Left + (area.Width - side) / 2)
                DrawQr(g, code, New RectangleF(left, area.Top + (area.Height - side) / 2, side, side))
                area = New RectangleF(left + side + 2, area.Top, area.Right - left - side - 2, area.Height)
            End If
            If content.ShowBars AndAlso area.Width > 0 Then DrawBars(g, code, area)
            g.SmoothingMode = oldSmoothing
        End Using
    End Sub

    ''' <summary>Prints copies labels, one a page, to the label printer of this point (QR label printer
    ''' for a QR-only label, then the barcode and QR printer, then the barcode printer, then the default);
    ''' with preview, shows them first. Throws when the printer can't be used.</summary>
    Public Shared Sub PrintLabels(content As LabelContent, copies As Integer, preview As Boolean, owner As IWin32Window)
        If content Is Nothing OrElse copies < 1 Then Return
        Using doc As New PrintDocument()
            Dim printer As String = LabelPrinter(content)
            If printer.Length > 0 Then doc.PrinterSettings.PrinterName = printer
            If Not doc.PrinterSettings.IsValid Then Throw New InvalidPrinterException(doc.PrinterSettings)
            doc.DocumentName = "Item labels"
            Dim printed As Integer = 0
            AddHandler doc.BeginPrint, Sub(s, e) printed = 0
            AddHandler doc.PrintPage,
                Sub(s, e)
                    Dim page As Rectangle = e.PageBounds
                    DrawLabel(e.Graphics, New Rectangle(5, 5, Math.Min(page.Width - 10, 300), Math.Min(page.Height - 10, 180)), content)
                    printed += 1
                    e.HasMorePages = printed < copies
                End Sub
            If preview Then
                Using dlg As New PrintPreviewDialog() With {.Document = doc}
                    dlg.ShowDialog(owner)
                End Using
            Else
                doc.Print()
            End If
        End Using
    End Sub

    Private Shared Function LabelPrinter(content As LabelContent) As String
        Dim point As Integer = Frm_Login.PointNumber
        Dim name As String = ""
        If content.ShowQr AndAlso Not content.ShowBars Then name = BusinessProfile.ReadSetting(point, AppOptions.SettingQrPrinter).Trim()
        If name.Length = 0 Then name = BusinessProfile.ReadSetting(point, AppOptions.SettingLabelPrinter).Trim()
        If name.Length = 0 Then name = Convert.ToString(PublicVariables.BarcodePrinterName).Trim()
        Return name
    End Function

    Private Shared Function BarModules(text As String) As Boolean()
        If String.IsNullOrEmpty(text) Then Return Nothing
        Try
            Dim m = New ZXing.OneD.Code128Writer().encode(text, ZXing.BarcodeFormat.CODE_128, 0, 1)
            Dim bars(m.Width - 1) As Boolean
            For x As Integer = 0 To m.Width - 1
                bars(x) = m(x, 0)
            Next
            Return bars
        Catch ex As ArgumentException
            Return Nothing
        End Try
    End Function

    Private Shared Sub DrawBars(g As Graphics, code As String, area As RectangleF)
        Dim bars As Boolean() = BarModules(code)
        If bars Is Nothing Then Return
        ' Whole pixels a module where there is room, so every bar and gap keeps its width and scans.
        Dim w As Single = area.Width / bars.Length
        If w >= 1 Then w = CSng(Math.Floor(w))
        Dim left As Single = CSng(Math.Round(area.Left + (area.Width - w * bars.Length) / 2))
        Dim rects As New List(Of RectangleF)
        For x As Integer = 0 To bars.Length - 1
            If bars(x) Then rects.Add(New RectangleF(left + x * w, area.Top, w, area.Height))
        Next
        If rects.Count > 0 Then g.FillRectangles(Brushes.Black, rects.ToArray())
    End Sub

    Private Shared Sub DrawQr(g As Graphics, code As String, area As RectangleF)
        Using gen As New QRCodeGenerator(), data As QRCodeData = gen.CreateQrCode(code, QRCodeGenerator.ECCLevel.Q)
            Dim n As Integer = data.ModuleMatrix.Count
            Dim cell As Single = area.Width / n
            Dim rects As New List(Of RectangleF)
            For y As Integer = 0 To n - 1
                For x As Integer = 0 To n - 1
                    If data.ModuleMatrix(y)(x) Then rects.Add(New RectangleF(area.Left + x * cell, area.Top + y * cell, cell, cell))
                Next
            Next
            If rects.Count > 0 Then g.FillRectangles(Brushes.Black, rects.ToArray())
        End Using
    End Sub

    ' One centred line at y (from the top) or ending at y (fromBottom); returns the next free y. Blank text takes no room.
    Private Shared Function TextLine(g As Graphics, text As String, font As Font, bounds As Rectangle, y As Single, fromBottom As Boolean) As Single
        If String.IsNullOrWhiteSpace(text) Then Return y
        Dim h As Single = font.GetHeight(g)
        Dim top As Single = If(fromBottom, y - h, y)
        Using fmt As New StringFormat(StringFormatFlags.NoWrap) With {.Alignment = StringAlignment.Center, .Trimming = StringTrimming.EllipsisCharacter}
            If text.Any(Function(c) c >= ChrW(&H600) AndAlso c <= ChrW(&H6FF)) Then fmt.FormatFlags = fmt.FormatFlags Or StringFormatFlags.DirectionRightToLeft
            g.DrawString(text.Trim(), font, Brushes.Black, New RectangleF(bounds.Left, top, bounds.Width, h), fmt)
        End Using
        Return If(fromBottom, top, top + h)
    End Function
End Class
