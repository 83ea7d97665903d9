' Writes and reads tables of strings as spreadsheet files without any spreadsheet library. Write
' builds a minimal single-sheet xlsx package by hand: four fixed XML parts plus one worksheet in
' which every cell is an inline string, each zipped through AddEntry. Read chooses its parser by
' the .csv extension. The xlsx reader first loads the optional shared-string table, then walks one
' worksheet, padding skipped columns so each value lands at its column position. Every member is
' Shared and nothing is kept between calls.
Imports System.IO
Imports System.IO.Compression
Imports System.Text
Imports System.Xml

' Lightweight xlsx reader/writer. Both "xlsx" files and semicolon/comma
' "csv" files are accepted on read.
Public NotInheritable Class ExcelFile

    ''' <summary>
    ''' Private so the class cannot be instantiated; it only groups Shared helpers.
    ''' </summary>
    Private Sub New()
    End Sub

    ' Writes a single-sheet minimal xlsx workbook.
    Public Shared Sub Write(ByVal path As String, ByVal headers As String(),
                            ByVal rows As List(Of String()),
                            Optional ByVal sheetName As String = "Sheet1")

        ' ZipFile.Open in Create mode fails on an existing file, so any previous file at the path
        ' is removed first.
        If File.Exists(path) Then File.Delete(path)

        Using zip As ZipArchive = ZipFile.Open(path, ZipArchiveMode.Create)
            ' Spreadsheet applications need this part to map the rels and xml extensions and both
            ' overridden parts to their content types before they can open the package.
            AddEntry(zip, "[Content_Types].xml",
                "<?xml version=""1.0"" encoding=""UTF-8"" standalone=""yes""?>" &
                "<Types xmlns=""http://schemas.openxmlformats.org/package/2006/content-types"">" &
                "<Default Extension=""rels"" ContentType=""application/vnd.openxmlformats-package.relationships+xml""/>" &
                "<Default Extension=""xml"" ContentType=""application/xml""/>" &
                "<Override PartName=""/xl/workbook.xml"" ContentType=""application/vnd.openxmlformats-officedocument.spreadsheetml.sheet.main+xml""/>" &
                "<Override PartName=""/xl/worksheets/sheet1.xml"" ContentType=""application/vnd.openxmlformats-officedocument.spreadsheetml.worksheet+xml""/>" &
                "</Types>")

            AddEntry(zip, "_rels/.rels",
                "<?xml version=""1.0"" encoding=""UTF-8"" standalone=""yes""?>" &
                "<Relationships xmlns=""http://schemas.openxmlformats.org/package/2006/relationships"">" &
                "<Relationship Id=""rId1"" Type=""http://schemas.openxmlformats.org/officeDocument/2006/relationships/officeDocument"" Target=""xl/workbook.xml""/>" &
                "</Relationships>")

            ' The sheet name goes inside an attribute, so it is escaped like cell text.
            AddEntry(zip, "xl/workbook.xml",
                "<?xml version=""1.0"" encoding=""UTF-8"" standalone=""yes""?>" &
                "<workbook xmlns=""http://schemas.openxmlformats.org/spreadsheetml/2006/main"" xmlns:r=""http://schemas.openxmlformats.org/officeDocument/2006/relationships"">" &
                "<sheets><sheet name=""" & Escape(sheetName) & """ sheetId=""1"" r:id=""rId1""/></sheets>" &
                "</workbook>")

            AddEntry(zip, "xl/_rels/workbook.xml.rels",
                "<?xml version=""1.0"" encoding=""UTF-8"" standalone=""yes""?>" &
                "<Relationships xmlns=""http://schemas.openxmlformats.org/package/2006/relationships"">" &
                "<Relationship Id=""rId1"" Type=""http://schemas.openxmlformats.org/officeDocument/2006/relationships/worksheet"" Target=""worksheets/sheet1.xml""/>" &
                "</Relationships>")

            Dim sheet As New StringBuilder()
            sheet.Append("<?xml version=""1.0"" encoding=""UTF-8"" standalone=""yes""?>")
            sheet.Append("<worksheet xmlns=""http://schemas.openxmlformats.org/spreadsheetml/2006/main""><sheetData>")

            ' Header row
            AppendRow(sheet, 1, headers)

            ' Row 1 is the header, so data starts at 2. A Nothing header or a Nothing data row is
            ' skipped by AppendRow, but rowIndex still advances, leaving that row number unused.
            Dim rowIndex As Integer = 2
            If rows IsNot Nothing Then
                For Each rowValues In rows
                    AppendRow(sheet, rowIndex, rowValues)
                    rowIndex += 1
                Next
            End If

            sheet.Append("</sheetData></worksheet>")
            AddEntry(zip, "xl/worksheets/sheet1.xml", sheet.ToString())
        End Using
    End Sub

    Private Shared Sub AppendRow(ByVal sheet As StringBuilder, ByVal rowNumber As Integer, ByVal values As String())
        If values Is Nothing Then Return
        sheet.Append("<row r=""").Append(rowNumber).Append(""">")
        For col As Integer = 0 To values.Length - 1
            Dim cellRef As String = ColumnName(col) & rowNumber.ToString()
            ' Inline strings avoid the need for a sharedStrings part, so every value, even a
            ' numeric one, is stored as text. xml:space="preserve" keeps leading and trailing
            ' spaces.
            sheet.Append("<c r=""").Append(cellRef).Append(""" t=""inlineStr""><is><t xml:space=""preserve"">")
            sheet.Append(Escape(If(values(col), "")))
            sheet.Append("</t></is></c>")
        Next
        sheet.Append("</row>")
    End Sub

    Private Shared Sub AddEntry(ByVal archive As ZipArchive, ByVal name As String, ByVal content As String)
        Dim entry As ZipArchiveEntry = archive.CreateEntry(name, CompressionLevel.Optimal)
        ' UTF8Encoding(False) writes no byte order mark.
        Using writer As New StreamWriter(entry.Open(), New UTF8Encoding(False))
            writer.Write(content)
        End Using
    End Sub

    ''' <summary>
    ''' Converts a zero-based index to letters in bijective base 26. For 27: 27 Mod 26 = 1 gives
    ''' "B", n becomes 0, 0 Mod 26 gives "A", n becomes -1, so the result is "AB". Index 26 gives
    ''' "AA".
    ''' </summary>
    Private Shared Function ColumnName(ByVal index As Integer) As String
        Dim result As String = ""
        Dim n As Integer = index
        Do
            result = Chr(65 + (n Mod 26)) & result
            n = (n \ 26) - 1
        Loop While n >= 0
        Return result
    End Function

    Private Shared Function Escape(ByVal text As String) As String
        If String.IsNullOrEmpty(text) Then Return ""
        ' The ampersand is replaced first so the entities added by the later replacements are not
        ' escaped a second time.
        Return text.Replace("&", "&amp;").Replace("<", "&lt;").Replace(">", "&gt;") _
                   .Replace("""", "&quot;").Replace("'", "&apos;")
    End Function

    ' Reads the first sheet of an xlsx or a csv file.
    Public Shared Function Read(ByVal path As String) As List(Of String())
        ' Only the extension is checked. Any other path is opened as a zip archive.
        If path.EndsWith(".csv", StringComparison.OrdinalIgnoreCase) Then
            Return ReadCsv(path)
        Else
            Return ReadXlsx(path)
        End If
    End Function

    Private Shared Function ReadXlsx(ByVal path As String) As List(Of String())
        Dim rows As New List(Of String())
        Using zip As ZipArchive = ZipFile.OpenRead(path)
            ' Shared strings (optional)
            Dim sharedStrings As New List(Of String)()
            ' Files produced by Write have no shared-string part, so its absence just leaves the
            ' list empty.
            Dim ssEntry As ZipArchiveEntry = zip.GetEntry("xl/sharedStrings.xml")
            If ssEntry IsNot Nothing Then
                Using s As Stream = ssEntry.Open()
                    Dim doc As New XmlDocument()
                    ' With no resolver, external DTDs and entities are not fetched while loading.
                    doc.XmlResolver = Nothing
                    doc.Load(s)
                    ' A list position equals the index that t="s" cells store, so the si elements
                    ' must be added in document order.
                    For Each si As XmlNode In doc.GetElementsByTagName("si")
                        sharedStrings.Add(TextOf(si))
                    Next
                End Using
            End If

            ' Takes the first matching entry in archive order, which need not be sheet1.xml.
            Dim sheetEntry As ZipArchiveEntry = zip.Entries.FirstOrDefault(
                Function(e) e.FullName.StartsWith("xl/worksheets/sheet", StringComparison.OrdinalIgnoreCase) AndAlso
                            e.FullName.EndsWith(".xml", StringComparison.OrdinalIgnoreCase))
            If sheetEntry Is Nothing Then Return rows

            Using s As Stream = sheetEntry.Open()
                Dim doc As New XmlDocument()
                doc.XmlResolver = Nothing
                doc.Load(s)
                ' Rows are appended one after another. Row numbers missing from the XML are not
                ' padded, so list positions can differ from sheet row numbers.
                For Each rowNode As XmlNode In doc.GetElementsByTagName("row")
                    Dim cells As New List(Of String)()
                    For Each cell As XmlNode In rowNode.ChildNodes
                        If cell.Name <> "c" Then Continue For
                        Dim refAttr As String = AttributeOf(cell, "r")
                        Dim cellColumn As Integer = ColumnIndex(refAttr)
                        ' Pads gaps. If only A has been read and the next cell is C (index 2), one
                        ' empty string is added. A cell without r gives index 0 and is simply
                        ' appended.
                        While cells.Count < cellColumn
                            cells.Add("")
                        End While
                        Dim typeAttr As String = AttributeOf(cell, "t")
                        Dim value As String
                        ' A t="s" cell holds an index into the shared strings. A non-numeric or
                        ' out-of-range index yields an empty string.
                        If typeAttr = "s" Then
                            Dim idx As Integer
                            If Integer.TryParse(TextOf(cell), idx) AndAlso idx >= 0 AndAlso idx < sharedStrings.Count Then
                                value = sharedStrings(idx)
                            Else
                                value = ""
                            End If
                        Else
                            ' Other cell types return the raw stored text, so numbers and dates
                            ' come back unformatted.
                            value = TextOf(cell)
                        End If
                        cells.Add(value)
                    Next
                    rows.Add(cells.ToArray())
                Next
            End Using
        End Using
        Return rows
    End Function

    Private Shared Function ReadCsv(ByVal path As String) As List(Of String())
        Dim rows As New List(Of String())
        Dim lines As String() = File.ReadAllLines(path, Encoding.UTF8)
        If lines.Length = 0 Then Return rows

        ' The delimiter is chosen from the first line only. More semicolons than commas selects
        ' ';'. A tie, such as "a;b,c", selects ','.
        Dim delimiter As Char = If(lines(0).Count(Function(c) c = ";"c) >
                                   lines(0).Count(Function(c) c = ","c), ";"c, ","c)

        For Each line As String In lines
            If line.Trim() = "" Then Continue For
            ' Splitting ignores quoting, so a delimiter inside quotes still splits the field. Each
            ' field is trimmed of whitespace and then of surrounding double quotes. Blank lines
            ' are skipped.
            rows.Add(line.Split(delimiter).Select(Function(f) f.Trim().Trim(""""c)).ToArray())
        Next
        Return rows
    End Function

    Private Shared Function AttributeOf(ByVal node As XmlNode, ByVal name As String) As String
        ' Attributes is Nothing for nodes that are not elements.
        If node.Attributes Is Nothing Then Return ""
        Dim attr As XmlAttribute = node.Attributes(name)
        Return If(attr Is Nothing, "", attr.Value)
    End Function

    Private Shared Function TextOf(ByVal node As XmlNode) As String
        Dim builder As New StringBuilder()
        CollectText(node, builder)
        Return builder.ToString()
    End Function

    ''' <summary>
    ''' Concatenates every t and v descendant, so rich-text runs inside an si are joined. Plain text
    ''' nodes have no children and are not t or v, so a formula in f contributes nothing.
    ''' </summary>
    Private Shared Sub CollectText(ByVal node As XmlNode, ByVal builder As StringBuilder)
        For Each child As XmlNode In node.ChildNodes
            If child.Name = "t" Then
                builder.Append(child.InnerText)
            ElseIf child.Name = "v" Then
                builder.Append(child.InnerText)
            ElseIf child.HasChildNodes Then
                CollectText(child, builder)
            End If
        Next
    End Sub

    Private Shared Function ColumnIndex(ByVal reference As String) As Integer
        If String.IsNullOrEmpty(reference) Then Return 0
        Dim result As Integer = 0
        For Each c As Char In reference
            If Not Char.IsLetter(c) Then Exit For
            ' Reads the leading letters in base 26. For "AB12": A gives 1, B gives 1*26+2 = 28,
            ' and 28-1 = 27, matching ColumnName(27).
            result = result * 26 + (Asc(Char.ToUpperInvariant(c)) - 65 + 1)
        Next
        ' Math.Max maps a reference without letters, which gives -1, to column 0.
        Return Math.Max(0, result - 1)
    End Function

End Class
