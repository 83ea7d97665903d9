' Stand-in for the Crystal Reports runtime (CrystalDecisions.CrystalReports.Engine).
' A report keeps the data set, parameter values and report objects handed to it, renders them as plain text
' (ToText) and prints that text through a System.Drawing.Printing.PrintDocument.
Imports System.Collections
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Data
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Linq
Imports System.Text

Namespace CrystalDecisions.CrystalReports.Engine

    Public Class ReportDocument
        Inherits Component

        Private _data As DataSet

        Public Sub New()
            PrintOptions = New PrintOptions()
            ReportDefinition = New ReportDefinition()
            DataDefinition = New DataDefinition()
        End Sub

        Public ReadOnly Property PrintOptions As PrintOptions
        Public ReadOnly Property ReportDefinition As ReportDefinition
        Public ReadOnly Property DataDefinition As DataDefinition

        Public Sub SetDataSource(dataSet As DataSet)
            _data = dataSet
        End Sub

        ''' <summary>Sets a declared parameter; an unknown name fails as in the real engine.</summary>
        Public Sub SetParameterValue(name As String, val As Object)
            Dim field = DataDefinition.ParameterFields.Find(name)
            If field Is Nothing Then Throw New ArgumentException("Invalid parameter field name: " & name, NameOf(name))
            field.Value = val
        End Sub

        ''' <summary>
        ''' Here Close only drops the data set, and parameter values and report objects stay in
        ''' place; in Crystal Reports, Close unloads the report.
        ''' </summary>
        Public Sub Close()
            _data = Nothing
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then Close()
            MyBase.Dispose(disposing)
        End Sub

        ''' <summary>Title, parameter values, visible text objects, then the rows of each filled table.</summary>
        Public Function ToText() As String
            Dim sb As New StringBuilder()
            sb.AppendLine(Me.GetType().Name)
            For Each p As ParameterFieldDefinition In DataDefinition.ParameterFields
                sb.AppendLine(p.Name & ": " & FormatValue(p.Value))
            Next
            For Each sec As Section In ReportDefinition.Sections
                For Each obj As ReportObject In sec.ReportObjects
                    Dim txt = TryCast(obj, TextObject)
                    If txt IsNot Nothing AndAlso Not obj.ObjectFormat.EnableSuppress AndAlso Not String.IsNullOrEmpty(txt.Text) Then sb.AppendLine(txt.Text)
                Next
            Next
            If _data IsNot Nothing Then
                For Each table As DataTable In _data.Tables
                    Dim rows = table.Rows.Cast(Of DataRow)().Where(Function(r) r.RowState <> DataRowState.Deleted).ToList()
                    If rows.Count = 0 Then Continue For
                    sb.AppendLine()
                    sb.AppendLine("[" & table.TableName & "]")
                    sb.AppendLine(String.Join(" | ", table.Columns.Cast(Of DataColumn)().Select(Function(c) c.ColumnName)))
                    For Each row In rows
                        sb.AppendLine(String.Join(" | ", row.ItemArray.Select(AddressOf FormatValue)))
                    Next
                Next
            End If
            Return sb.ToString()
        End Function

        Private Shared Function FormatValue(value As Object) As String
            If value Is Nothing OrElse TypeOf value Is DBNull Then Return ""
            Dim bytes = TryCast(value, Byte())
            If bytes IsNot Nothing Then Return "<" & bytes.Length & " bytes>"
            Return Convert.ToString(value)
        End Function

        ''' <summary>
        ''' Prints ToText to PrintOptions.PrinterName (the default printer when empty): pages startPage..endPage,
        ''' nCopies times, collated (1,2,1,2) or not (1,1,2,2).
        ''' </summary>
        Public Sub PrintToPrinter(nCopies As Integer, collated As Boolean, startPage As Integer, endPage As Integer)
            ' Crystal Reports prints the report's designed layout. This version prints only the
            ' plain text from ToText, in a 9-point monospace font, wrapped to the page width.
            Dim text = ToText().TrimEnd()
            Using doc As New PrintDocument(), font As New Font(FontFamily.GenericMonospace, 9.0F)
                doc.DocumentName = Me.GetType().Name
                If Not String.IsNullOrEmpty(PrintOptions.PrinterName) Then
                    If Not PrinterSettings.InstalledPrinters.Cast(Of String)().Contains(PrintOptions.PrinterName, StringComparer.OrdinalIgnoreCase) Then
                        Throw New ArgumentException("Invalid printer specified: " & PrintOptions.PrinterName)
                    End If
                    doc.PrinterSettings.PrinterName = PrintOptions.PrinterName
                End If
                If Not doc.PrinterSettings.IsValid Then Throw New InvalidPrinterException(doc.PrinterSettings)
                doc.DefaultPageSettings.Margins = New Margins(10, 10, 10, 10)
                If PrintOptions.PaperSize = CrystalDecisions.Shared.PaperSize.PaperA4 Then
                    Dim a4 = doc.PrinterSettings.PaperSizes.Cast(Of System.Drawing.Printing.PaperSize)().FirstOrDefault(Function(p) p.Kind = PaperKind.A4)
                    doc.DefaultPageSettings.PaperSize = If(a4, New System.Drawing.Printing.PaperSize("A4", 827, 1169))
                End If
                ' Only Portrait changes the page settings; any other orientation value leaves the
                ' printer's default. Likewise, only PaperA4 changes the paper size, and it falls
                ' back to an 827 x 1169 (hundredths of an inch) size when the printer does not
                ' list A4.
                If PrintOptions.PaperOrientation = CrystalDecisions.Shared.PaperOrientation.Portrait Then doc.DefaultPageSettings.Landscape = False

                Dim pages As List(Of List(Of String)) = Nothing
                Dim sequence As List(Of Integer) = Nothing
                Dim position = 0
                AddHandler doc.PrintPage,
                    Sub(sender, e)
                        Dim area = e.MarginBounds
                        Dim lineHeight = font.GetHeight(e.Graphics)
                        If pages Is Nothing Then
                            pages = Paginate(text, e.Graphics, font, area)
                            sequence = PageOrder(pages.Count, nCopies, collated, startPage, endPage)
                        End If
                        If position < sequence.Count Then
                            Dim y As Single = area.Top
                            For Each line In pages(sequence(position))
                                e.Graphics.DrawString(line, font, Brushes.Black, area.Left, y)
                                y += lineHeight
                            Next
                        End If
                        position += 1
                        e.HasMorePages = position < sequence.Count
                    End Sub
                doc.Print()
            End Using
        End Sub

        ' Zero-based page indexes in print order: pages startPage..endPage, each copy whole (collated) or page by page.
        Private Shared Function PageOrder(pageCount As Integer, nCopies As Integer, collated As Boolean, startPage As Integer, endPage As Integer) As List(Of Integer)
            Dim order As New List(Of Integer)
            ' In Crystal Reports, a startPage and endPage of 0 print every page. Here endPage 0
            ' makes last 0, so the order is empty: the print handler draws nothing, sets
            ' HasMorePages to False, and a single blank page is printed.
            Dim first = Math.Max(1, startPage), last = Math.Min(endPage, pageCount), copies = Math.Max(1, nCopies)
            If collated Then
                For c = 1 To copies : For p = first To last : order.Add(p - 1) : Next : Next
            Else
                For p = first To last : For c = 1 To copies : order.Add(p - 1) : Next : Next
            End If
            Return order
        End Function

        ' Wraps the text to the printable width (monospace) and cuts it into pages of the printable height.
        Private Shared Function Paginate(text As String, g As Graphics, font As Font, area As Rectangle) As List(Of List(Of String))
            Dim charWidth = g.MeasureString(New String("M"c, 20), font).Width / 20
            Dim perLine = Math.Max(8, CInt(Math.Floor(area.Width / charWidth)))
            Dim perPage = Math.Max(1, CInt(Math.Floor(area.Height / font.GetHeight(g))))
            Dim lines As New List(Of String)
            For Each raw In text.Replace(vbCrLf, vbLf).Split(ControlChars.Lf)
                Dim rest = raw
                Do
                    lines.Add(If(rest.Length > perLine, rest.Substring(0, perLine), rest))
                    rest = If(rest.Length > perLine, rest.Substring(perLine), "")
                Loop While rest.Length > 0
            Next
            Dim pages As New List(Of List(Of String))
            For i = 0 To lines.Count - 1 Step perPage
                pages.Add(lines.Skip(i).Take(perPage).ToList())
            Next
            Return pages
        End Function
    End Class

    ''' <summary>Base of the generated report classes; a subclass declares its sections, objects and parameters.</summary>
    Public Class ReportClass
        Inherits ReportDocument

        Public Overridable Property ResourceName As String
        Public Overridable Property NewGenerator As Boolean
        Public Overridable Property FullResourceName As String

        Protected Function AddSection(ParamArray objects() As ReportObject) As Section
            Dim sec As New Section()
            sec.ReportObjects.Items.AddRange(objects)
            ReportDefinition.Sections.Items.Add(sec)
            Return sec
        End Function

        Protected Sub AddParameters(ParamArray names() As String)
            For Each name In names
                DataDefinition.ParameterFields.Items.Add(New ParameterFieldDefinition(name))
            Next
        End Sub

        Protected Shared Function NewText(name As String, text As String) As TextObject
            Return New TextObject(name) With {.Text = text}
        End Function

        Protected Shared Function NewField(name As String, formulaName As String) As FieldObject
            Return New FieldObject(name, New FieldDefinition(formulaName))
        End Function

        ''' <summary>A drawing object (box or line) known only by name.</summary>
        Protected Shared Function NewShape(name As String) As ReportObject
            Return New ReportObject(name)
        End Function
    End Class

    Public Class PrintOptions
        Public Property PrinterName As String = ""
        Public Property PaperSize As CrystalDecisions.Shared.PaperSize
        Public Property PaperOrientation As CrystalDecisions.Shared.PaperOrientation
    End Class

    Public Class ReportDefinition
        Public ReadOnly Property Sections As New Sections()
    End Class

    Public Class Sections
        Implements IEnumerable
        Friend ReadOnly Items As New List(Of Section)

        Default Public ReadOnly Property Item(index As Integer) As Section
            Get
                Return Items(index)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Items.GetEnumerator()
        End Function
    End Class

    Public Class Section
        Public ReadOnly Property ReportObjects As New ReportObjects()
    End Class

    Public Class ReportObjects
        Implements IEnumerable
        Friend ReadOnly Items As New List(Of ReportObject)

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Items.GetEnumerator()
        End Function
    End Class

    Public Class ReportObject
        Friend Sub New(name As String)
            Me.Name = name
        End Sub

        Public ReadOnly Property Name As String
        Public ReadOnly Property ObjectFormat As New ObjectFormat()
    End Class

    Public Class ObjectFormat
        Public Property EnableSuppress As Boolean
    End Class

    Public Class TextObject
        Inherits ReportObject

        Friend Sub New(name As String)
            MyBase.New(name)
        End Sub

        Public Property Text As String
    End Class

    Public Class FieldObject
        Inherits ReportObject

        Friend Sub New(name As String, source As FieldDefinition)
            MyBase.New(name)
            DataSource = source
        End Sub

        Public ReadOnly Property DataSource As FieldDefinition
    End Class

    Public Class FieldDefinition
        Friend Sub New(formulaName As String)
            Me.FormulaName = formulaName
        End Sub

        Public ReadOnly Property FormulaName As String
    End Class

    Public Class DataDefinition
        Public ReadOnly Property ParameterFields As New ParameterFieldDefinitions()
    End Class

    Public Class ParameterFieldDefinitions
        Implements IEnumerable
        Friend ReadOnly Items As New List(Of ParameterFieldDefinition)

        Default Public ReadOnly Property Item(index As Integer) As ParameterFieldDefinition
            Get
                Return Items(index)
            End Get
        End Property

        Friend Function Find(name As String) As ParameterFieldDefinition
            Return Items.FirstOrDefault(Function(p) String.Equals(p.Name, name, StringComparison.OrdinalIgnoreCase))
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Items.GetEnumerator()
        End Function
    End Class

    ''' <summary>A declared parameter and its current value.</summary>
    Public Class ParameterFieldDefinition
        Implements CrystalDecisions.Shared.IParameterField

        Friend Sub New(name As String)
            Me.Name = name
        End Sub

        Friend ReadOnly Name As String
        Friend Value As Object
    End Class

End Namespace
