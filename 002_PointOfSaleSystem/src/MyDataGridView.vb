' Grid that turns Enter into sideways movement instead of the default move down. In the last
' column, Enter first jumps back to column 0 of the current row and then lets the base handling
' run. In any other column, Enter acts as the Left or Right arrow, depending on the language
' setting. The same logic sits in both key hooks so it applies whether Enter reaches the grid as a
' grid key or as a dialog key.
Imports System.Windows.Forms

Public Class MyDataGridView
    Inherits System.Windows.Forms.DataGridView

    Protected Overrides Function ProcessDataGridViewKey(ByVal e As System.Windows.Forms.KeyEventArgs) As Boolean
        If (e.KeyCode = System.Windows.Forms.Keys.Enter) Then
            ' With no current cell there is nothing to move from, so default handling applies.
            If Me.CurrentCell Is Nothing Then
                Return MyBase.ProcessDataGridViewKey(e)
            End If
            If Me.CurrentCell.ColumnIndex = Me.Columns.Count - 1 Then
                ' The current cell is reset to column 0 before base Enter handling runs, so the
                ' move down starts from the row's first column.
                Me.CurrentCell = Me(0, Me.CurrentRow.Index)
                Return MyBase.ProcessDataGridViewKey(e)
            Else
                ' A setting value of 1 makes Enter behave as the Left arrow; any other value makes
                ' it behave as the Right arrow.
                If My.Settings.LanguagID = 1 Then
                    Return ProcessLeftKey(e.KeyData)
                Else
                    Return ProcessRightKey(e.KeyData)
                End If
            End If
        Else
            Return MyBase.ProcessDataGridViewKey(e)
        End If
    End Function

    ''' <summary>
    ''' Repeats the Enter logic for keys routed as dialog keys, such as while a cell is being
    ''' edited.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        If (keyData = System.Windows.Forms.Keys.Enter) Then
            If Me.CurrentCell Is Nothing Then
                Return MyBase.ProcessDialogKey(keyData)
            End If
            If Me.CurrentCell.ColumnIndex = Me.Columns.Count - 1 Then
                Me.CurrentCell = Me(0, Me.CurrentRow.Index)
                Return MyBase.ProcessDialogKey(keyData)
            Else
                If My.Settings.LanguagID = 1 Then
                    Return ProcessLeftKey(keyData)
                Else
                    Return ProcessRightKey(keyData)
                End If
            End If
        Else
            Return MyBase.ProcessDialogKey(keyData)
        End If
    End Function
End Class
