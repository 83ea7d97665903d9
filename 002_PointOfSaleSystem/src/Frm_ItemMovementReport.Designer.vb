Partial Class Frm_ItemMovementReport
    Inherits System.Windows.Forms.Form

    ' controls -----------------------------------------------------------
    Private ReadOnly _from As New DateTimePicker()
    Private ReadOnly _to As New DateTimePicker()
    Private ReadOnly _store As New ComboBox()
    Private ReadOnly _group As New ComboBox()
    Private ReadOnly _kind As New ComboBox()
    Private ReadOnly _user As New ComboBox()
    Private ReadOnly _item As New LookupBox()
    Private ReadOnly _allItems As New CheckBox()
    Private ReadOnly _barcodes As New TextBox()
    Private ReadOnly _docNo As New TextBox()

    Private ReadOnly _moves As New DataGridView()
    Private ReadOnly _summary As New DataGridView()
    Private ReadOnly _tabMoves As New Button()
    Private ReadOnly _tabSummary As New Button()
    Private ReadOnly _state As New Label()

    Private ReadOnly _opening As New Label()
    Private ReadOnly _in As New Label()
    Private ReadOnly _out As New Label()
    Private ReadOnly _net As New Label()
    Private ReadOnly _closing As New Label()
    Private ReadOnly _count As New Label()
    Private ReadOnly _bookEnd As New Label()
    Private ReadOnly _check As New Label()

    Private ReadOnly _prev As New Button()
    Private ReadOnly _next As New Button()
    Private ReadOnly _pageLbl As New Label()

End Class
