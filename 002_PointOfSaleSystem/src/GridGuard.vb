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

    ''' <summary>
    ''' The combo editor shown for a cell of the column, opened on the cell's value (Mono's opens on its list's first
    ''' item whatever the cell holds); Nothing for a cell of another column.
    ''' </summary>
    Public Function ComboEditorOnCell(grid As DataGridView, e As DataGridViewEditingControlShowingEventArgs, column As DataGridViewColumn) As ComboBox
        If grid.CurrentCell Is Nothing OrElse grid.CurrentCell.OwningColumn IsNot column Then Return Nothing
        Dim editor = TryCast(e.Control, ComboBox)
        Dim value = grid.CurrentCell.Value
        If editor IsNot Nothing AndAlso value IsNot Nothing AndAlso Not IsDBNull(value) Then editor.SelectedValue = value
        Return editor
    End Function

    ''' <summary>
    ''' Mono commits a combo cell's display text, not its value: the value picked in the column's combo editor goes
    ''' into the cell instead. False for a cell of another column, or with nothing picked.
    ''' </summary>
    Public Function CommitComboPick(grid As DataGridView, editor As ComboBox, rowIndex As Integer, columnIndex As Integer, column As DataGridViewColumn) As Boolean
        If rowIndex < 0 OrElse column Is Nothing OrElse columnIndex <> column.Index OrElse editor Is Nothing OrElse editor.SelectedValue Is Nothing Then Return False
        grid.Rows(rowIndex).Cells(columnIndex).Value = editor.SelectedValue
        Return True
    End Function
End Module
