''' <summary>
''' حارس آمن للأحداث التي تحدّد الخلايا في <see cref="DataGridView"/>.
'''
''' الرأس (Header) يطلق أحداث الخلايا بفهرس صف سالب مثل <c>-1</c>، فإن استُخدم
''' <c>Rows(e.RowIndex)</c> مباشرةً سبّب استثناءً.
'''
'''   • الفهرس سالب  : داخل الرأس أو خارج إطار الشبكة → لا تفعل شيئاً.
'''   • الفهرس ≥ العدد : ليس صفاً من صفوف الشبكة.
''' </summary>
Public Module GridGuard
    ''' <summary>سالب → رأس/خارج، وأكبر من العدد → ليس صفاً، وإلا صالح للتعامل.</summary>
    Public Function IsDataRow(sender As Object, e As DataGridViewCellEventArgs) As Boolean
        If e Is Nothing OrElse e.RowIndex < 0 Then Return False
        Dim grid = TryCast(sender, DataGridView)
        ' Without a grid to measure against, only the negative-index test can apply, so any
        ' non-negative row is accepted.
        If grid Is Nothing Then Return True
        Return e.RowIndex < grid.Rows.Count
    End Function

    ''' <summary>يفحص أن الفهرس يشير فعلاً إلى صف موجود في الشبكة.</summary>
    Public Function HasRow(grid As DataGridView, rowIndex As Integer) As Boolean
        ' A null grid, a header index of -1, or an index past the last row all give False.
        Return grid IsNot Nothing AndAlso rowIndex >= 0 AndAlso rowIndex < grid.Rows.Count
    End Function

    ''' <summary>
    ''' Mono draws a combo cell's raw value (an ID): the cell shows the display column of the list's row
    ''' with that ID instead. A value that is not a number, or not in the list, is left as it is.
    ''' </summary>
    Public Sub ShowListText(e As DataGridViewCellFormattingEventArgs, list As DataTable, displayColumn As String)
        If list Is Nothing OrElse Not IsNumeric(e.Value) Then Exit Sub
        For Each r As DataRow In list.Select("ID = " & CInt(e.Value)) : e.Value = r(displayColumn) : e.FormattingApplied = True : Next
    End Sub
End Module
