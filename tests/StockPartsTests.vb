Imports System.Drawing
Imports System.IO
Imports System.Reflection
Imports ClosedXML.Excel
Imports PointOfSale_System
Imports ZXing

' Item labels and the item-code pictures of the product screen, read back with a scanner's decoder.
Public Class ItemCodesTests

    ''' <summary>
    ''' Decodes the picture for one format only, so a QR symbol cannot pass a Code 128 check or the
    ''' reverse, and gives Nothing when no symbol of that format is found.
    ''' </summary>
    Private Shared Function Scan(bmp As Bitmap, format As BarcodeFormat) As String
        ' With auto-rotation off, the picture is read only as it was drawn.
        Dim reader As New BarcodeReader With {.AutoRotate = False}
        reader.Options.PossibleFormats = {format}
        ' TryHarder searches the whole image more thoroughly, which matters here because the label
        ' also holds text and a second symbol.
        reader.Options.TryHarder = True
        Dim result = reader.Decode(bmp)
        ' Returning Nothing instead of throwing lets the asserts compare the result directly.
        Return If(result Is Nothing, Nothing, result.Text)
    End Function

    <Fact>
    Public Sub LabelPreviewScansBackToTheItemCode()
        ' As Frm_Products.LabelContent and RefreshLabelPreview build and draw it.
        Dim content As New ItemCodes.LabelContent With {
            .Barcode = "625123456789", .ItemName = "عصير تفاح", .Company = "Deep Store", .Price = "1.250",
            .ShowBars = True, .ShowCode = True, .ShowQr = True}
        ' The 210 by 130 bitmap leaves 5 white pixels around the 200 by 120 label rectangle, so
        ' each symbol has white space at its edges.
        Using bmp As New Bitmap(210, 130)
            Using g = Graphics.FromImage(bmp)
                ' A new Bitmap starts transparent, so it is cleared to white to give the dark
                ' modules contrast.
                g.Clear(Color.White)
                ItemCodes.DrawLabel(g, New Rectangle(5, 5, 200, 120), content)
            End Using
            ' Both symbols are read from the one drawn label, and each must carry the full item
            ' code.
            Assert.Equal("625123456789", Scan(bmp, BarcodeFormat.QR_CODE))
            Assert.Equal("625123456789", Scan(bmp, BarcodeFormat.CODE_128))
        End Using
    End Sub

    <Fact>
    Public Sub ItemPicturesScanBackAndSkipWhatTheyCannotCarry()
        ' The QR text mixes ASCII with an Arabic letter, while the bars get only the ASCII part.
        Using qr = ItemCodes.QrImage("ITEM-42/ب", 5), bars = ItemCodes.BarcodeImage("ITEM-42", 2, 90)
            Assert.Equal("ITEM-42/ب", Scan(qr, BarcodeFormat.QR_CODE))
            Assert.Equal("ITEM-42", Scan(bars, BarcodeFormat.CODE_128))
        End Using
        ' Code 128 carries ASCII only, so an Arabic code gives Nothing rather than a picture, and
        ' callers must check for Nothing.
        Assert.Null(ItemCodes.BarcodeImage("صنف", 2, 90))
        Assert.Null(ItemCodes.BarcodeImage("", 2, 90))
        ' A text of spaces alone counts as empty for the QR picture.
        Assert.Null(ItemCodes.QrImage("  ", 5))
        ' A code the bars can't carry still gives a label, with the QR alone.
        Using bmp As New Bitmap(210, 130)
            Using g = Graphics.FromImage(bmp)
                g.Clear(Color.White)
                ' The bars are asked for but cannot carry this code, so DrawLabel has to leave
                ' them out and still draw the QR.
                ItemCodes.DrawLabel(g, New Rectangle(5, 5, 200, 120), New ItemCodes.LabelContent With {.Barcode = "صنف", .ShowBars = True, .ShowQr = True})
            End Using
            Assert.Equal("صنف", Scan(bmp, BarcodeFormat.QR_CODE))
        End Using
    End Sub
End Class

' The product screen's Export to Excel button, over the Excel stand-in, against the database stand-in.
<Collection("Database")>
Public Class ProductExportTests
    ''' <summary>
    ''' The database fixture shared by the Database collection; each test makes its own database
    ''' through it.
    ''' </summary>
    Private ReadOnly _sql As SqlStandIn

    Public Sub New(sql As SqlStandIn)
        _sql = sql
    End Sub

    <Fact>
    Public Sub ExportWritesTheItemsIntoTheWorkbook()
        ' A database made under this test's own name keeps its rows apart from the other tests in
        ' the collection.
        Dim cs = _sql.UseNewDatabase("ExportItems")
        ' The GO lines split the text into batches, because CREATE PROCEDURE must start its own
        ' batch; the procedure answers the export's 'SelectExcel' call.
        Dim schema = DatabaseUpgrader.FromText("20990101_products.sql",
            "CREATE TABLE dbo.Tbl_Products (ID int IDENTITY(1,1) PRIMARY KEY, ProductBarcode nvarchar(50), ProductNameAr nvarchar(100), SellPrice decimal(18,3), Qty float)" & vbLf & "GO" & vbLf &
            "INSERT INTO dbo.Tbl_Products (ProductBarcode, ProductNameAr, SellPrice, Qty) VALUES (N'0001', N'عصير تفاح', 1.25, 12), (N'0002', N'Bread', 0.5, 3.5)" & vbLf & "GO" & vbLf &
            "CREATE OR ALTER PROCEDURE dbo.SP_Products @Type nvarchar(50), @Language int = 0 AS" & vbLf &
            "BEGIN IF @Type = 'SelectExcel' SELECT ProductBarcode, ProductNameAr, SellPrice, Qty FROM dbo.Tbl_Products ORDER BY ID; END")
        ' The export reads through this procedure, so the migration has to apply before the screen
        ' is opened.
        Assert.True(DatabaseUpgrader.Run(cs, {schema}, Nothing).Success)

        Dim file = Path.Combine(_sql.DataDir, "products.xls")
        Dim shown = DialogRunner.Run(
            Sub()
                Using screen As New Frm_Products()
                    ' The click handler is private, so reflection calls it with a null sender and
                    ' empty event arguments.
                    GetType(Frm_Products).GetMethod("Btn_ExportToExcel_Click", BindingFlags.Instance Or BindingFlags.NonPublic).
                        Invoke(screen, {Nothing, EventArgs.Empty})
                End Using
            End Sub, file)
        ' An empty list of shown dialogs means the export finished without raising any message.
        Assert.Empty(shown)

        Using stream = IO.File.OpenRead(file), book As New XLWorkbook(stream)
            Dim sheet = book.Worksheet(1)
            ' Row 1 already holds data, with no header row, and the columns follow the SELECT
            ' order: barcode, name, price, quantity.
            Assert.Equal("0001", sheet.Cell(1, 1).GetString())
            Assert.Equal("عصير تفاح", sheet.Cell(1, 2).GetString())
            Assert.Equal(1.25, sheet.Cell(1, 3).GetDouble())
            Assert.Equal(3.5, sheet.Cell(2, 4).GetDouble())
            ' A last used row of 2 means exactly the two inserted items were written, in ID order.
            Assert.Equal(2, sheet.LastRowUsed().RowNumber())
        End Using
    End Sub
End Class
