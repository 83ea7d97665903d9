' Stand-in for Microsoft.Office.Interop.Excel: only the members the program calls. It writes the
' workbook for real through ClosedXML instead of driving Excel.
Imports System.IO
Imports ClosedXML.Excel

Namespace Microsoft.Office.Interop.Excel

    Public Class Application
        Public ReadOnly Property Workbooks As New Workbooks()
        Public Property DisplayAlerts As Boolean = True

        Public Sub Quit()
            ' Quit discards every open workbook without saving, whatever DisplayAlerts says; Excel
            ' instead prompts for unsaved changes unless DisplayAlerts is False.
            Workbooks.CloseAll()
        End Sub
    End Class

    Public Class Workbooks
        Private ReadOnly _open As New List(Of Workbook)

        ''' <summary>A new workbook with one empty sheet, "Sheet1", as Excel makes it.</summary>
        Public Function Add(Optional template As Object = Nothing) As Workbook
            ' The template argument is ignored; Excel builds the new workbook from the template it
            ' is given.
            Dim wb As New Workbook(Me)
            _open.Add(wb)
            Return wb
        End Function

        Friend Sub Closed(wb As Workbook)
            _open.Remove(wb)
        End Sub

        Friend Sub CloseAll()
            For Each wb In _open.ToArray()
                wb.Close()
            Next
        End Sub
    End Class

    Public Class Workbook
        Private ReadOnly _owner As Workbooks
        Friend Book As XLWorkbook

        Friend Sub New(owner As Workbooks)
            _owner = owner
            Book = New XLWorkbook()
            Book.Worksheets.Add("Sheet1")
            Sheets = New Sheets(Me)
        End Sub

        Public ReadOnly Property Sheets As Sheets

        Public Sub Close(Optional saveChanges As Object = Nothing, Optional fileName As Object = Nothing)
            ' saveChanges and fileName are ignored and nothing is written; Excel saves to fileName
            ' when saveChanges is True.
            If Book Is Nothing Then Return
            Book.Dispose()
            Book = Nothing
            _owner.Closed(Me)
        End Sub
    End Class

    Public Class Sheets
        Private ReadOnly _wb As Workbook

        Friend Sub New(wb As Workbook)
            _wb = wb
        End Sub

        ''' <summary>By name (any letter case) or by 1-based position.</summary>
        Default Public ReadOnly Property Item(index As Object) As Object
            Get
                Dim ws As IXLWorksheet = Nothing
                If TypeOf index Is String Then
                    ' A sheet name that is not found throws ArgumentException here, where Excel
                    ' raises a COMException.
                    If Not _wb.Book.TryGetWorksheet(CStr(index), ws) Then Throw New ArgumentException("No sheet named " & CStr(index))
                Else
                    ws = _wb.Book.Worksheet(Convert.ToInt32(index))
                End If
                Return New Worksheet(_wb, ws)
            End Get
        End Property
    End Class

    Public Class Worksheet
        Private ReadOnly _wb As Workbook
        Private ReadOnly _ws As IXLWorksheet

        Friend Sub New(wb As Workbook, ws As IXLWorksheet)
            _wb = wb
            _ws = ws
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return _ws.Name
            End Get
        End Property

        Public ReadOnly Property Cells As Range
            Get
                Return New Range(_ws, 0, 0)
            End Get
        End Property

        ''' <summary>Saves the whole workbook. .xls and other names get the .xlsx format.</summary>
        Public Sub SaveAs(fileName As String)
            Dim ext = Path.GetExtension(fileName).ToLowerInvariant()
            If ext = ".xlsx" OrElse ext = ".xlsm" Then
                _wb.Book.SaveAs(fileName)
            Else
                Using ms As New MemoryStream()
                    _wb.Book.SaveAs(ms)
                    File.WriteAllBytes(fileName, ms.ToArray())
                End Using
            End If
        End Sub
    End Class

    ''' <summary>One cell, or (row 0) the sheet's whole grid of cells.</summary>
    Public Class Range
        Private ReadOnly _ws As IXLWorksheet
        Private ReadOnly _row As Integer
        Private ReadOnly _col As Integer

        Friend Sub New(ws As IXLWorksheet, row As Integer, col As Integer)
            _ws = ws
            _row = row
            _col = col
        End Sub

        ''' <summary>Cells(row, column): reading gives that cell; assigning sets its value.</summary>
        Default Public Property Item(rowIndex As Object, Optional columnIndex As Object = Nothing) As Object
            Get
                Return New Range(_ws, Convert.ToInt32(rowIndex), Convert.ToInt32(columnIndex))
            End Get
            Set(value As Object)
                Dim r As New Range(_ws, Convert.ToInt32(rowIndex), Convert.ToInt32(columnIndex))
                r.Value = If(TypeOf value Is Range, DirectCast(value, Range).Value, value)
            End Set
        End Property

        ''' <summary>Values keep their type: text stays text, numbers, dates and booleans stay typed.</summary>
        Public Property Value As Object
            Get
                Dim c = Cell()
                Return If(c.IsEmpty(), Nothing, c.Value)
            End Get
            Set(v As Object)
                Dim c = Cell()
                If v Is Nothing OrElse TypeOf v Is DBNull Then
                    c.Clear(XLClearOptions.Contents)
                ElseIf TypeOf v Is String Then
                    c.SetValue(DirectCast(v, String))
                ElseIf TypeOf v Is Date Then
                    c.SetValue(DirectCast(v, Date))
                    c.Style.NumberFormat.NumberFormatId = 14
                ElseIf TypeOf v Is Boolean Then
                    c.SetValue(DirectCast(v, Boolean))
                ElseIf TypeOf v Is Decimal OrElse TypeOf v Is Double OrElse TypeOf v Is Single OrElse
                       TypeOf v Is Integer OrElse TypeOf v Is Long OrElse TypeOf v Is Short OrElse TypeOf v Is Byte Then
                    c.SetValue(Convert.ToDouble(v))
                Else
                    c.SetValue(Convert.ToString(v))
                End If
            End Set
        End Property

        Private Function Cell() As IXLCell
            If _row < 1 OrElse _col < 1 Then Throw New InvalidOperationException("Cells needs a row and a column.")
            Return _ws.Cell(_row, _col)
        End Function
    End Class

End Namespace
