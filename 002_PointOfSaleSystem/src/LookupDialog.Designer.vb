Partial Public Class LookupDialog

    Private ReadOnly _q As New TextBox()
    Private ReadOnly _inactive As New CheckBox()
    Private ReadOnly _grid As New DataGridView()
    Private ReadOnly _pager As New Label()
    Private ReadOnly _prev As New Button()
    Private ReadOnly _next As New Button()
    Private ReadOnly _timer As New Timer() With {.Interval = 350}

    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing Then _timer.Dispose()
        MyBase.Dispose(disposing)
    End Sub
End Class
