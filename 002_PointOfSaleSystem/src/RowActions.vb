Imports System.Reflection

''' <summary>
''' Adds a row action column pair to the listing grids of a form:
'''
''' • An "Edit" icon column whose click loads that row and focuses the form's
'''   first input so it can be edited.
''' • A "Delete" icon column whose click loads that row, asks for confirmation
'''   and then runs the form's own delete button (only while that button is enabled).
'''
''' Columns are injected per grid; nothing is hard-coded into any form.
''' Idempotent (guarded) and exception-safe.
''' </summary>
Public NotInheritable Class RowActions

    Public Const EditColumnName As String = "col_RowEdit"
    Public Const DeleteColumnName As String = "col_RowDelete"

    ''' <summary>True while the form's delete action runs from a confirmed
    ''' grid-icon click, so the form can tell such a delete apart from any other.</summary>
    Public Shared Property ConfirmedByRow As Boolean

    ''' <summary>The protected DataGridView.OnCellClick(DataGridViewCellEventArgs),
    ''' invoked through reflection to run the grid's own row-select click path.</summary>
    Private Shared ReadOnly OnCellClickMethod As MethodInfo = GetType(DataGridView).GetMethod("OnCellClick", BindingFlags.Instance Or BindingFlags.NonPublic)

    ''' <summary>
    ''' Private so the class is used only through its shared members.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>Injects the edit/delete icon columns into the form's listing grids.</summary>
    Public Shared Sub Apply(ByVal form As Form)
        ' A null or disposed form is ignored. This also keeps form.Name in the catch below from
        ' being read on a null form.
        If form Is Nothing OrElse form.IsDisposed Then Return
        Try
            Dim grids = ListGrids(form).ToList()
            ' No listing grids means there is nothing to attach.
            If grids.Count = 0 Then Return
            '--- Pick the form's own delete entry path ----------------------------
            Dim withEdit As Action = Nothing, deleteAction As Action = Nothing
            Dim canDelete As Func(Of Boolean) = Nothing
            Dim strip = FindToolbar(form)
            If strip IsNot Nothing Then
                Dim save = FindItem(strip, ScreenStyle.ButtonRole.Danger, UiText.T("حذف"))
                If FindItem(strip, ScreenStyle.ButtonRole.Secondary, UiText.T("تعديل")) IsNot Nothing Then
                    withEdit = Sub()
                               End Sub
                End If
                If save IsNot Nothing Then
                    deleteAction = Sub() save.PerformClick()
                    canDelete = Function() save.Enabled
                End If
            ElseIf grids.Count = 1 Then
                ' Loose buttons are searched only when there is no toolbar and exactly one listing
                ' grid. With several grids and no toolbar, both actions stay unset and Apply
                ' returns below.
                Dim delButton = Buttons(form).FirstOrDefault(Function(b) b.Text.Trim().StartsWith(UiText.T("حذف")))
                Dim editButton = Buttons(form).FirstOrDefault(Function(b) b.Text.Trim().StartsWith(UiText.T("تعديل")))
                If editButton IsNot Nothing Then
                    withEdit = Sub()
                               End Sub
                End If
                If delButton IsNot Nothing Then
                    deleteAction = Sub() delButton.PerformClick()
                    ' A loose button must also be visible. For a toolbar item only Enabled is
                    ' checked.
                    canDelete = Function() delButton.Enabled AndAlso delButton.Visible
                End If
            End If
            ' With neither an edit nor a delete path, no grid gets columns.
            If withEdit Is Nothing AndAlso deleteAction Is Nothing Then Return
            For Each grid In grids
                Attach(form, grid, withEdit IsNot Nothing, deleteAction, canDelete)
            Next
        Catch ex As Exception
            PublicFunctions.Log_Error(form.Name, "RowActions.Apply", ex)
        End Try
    End Sub

    ''' <summary>The form's toolbar holding a Delete or Edit button; menu and
    ''' status strips are skipped.</summary>
    Private Shared Function FindToolbar(ByVal root As Control) As ToolStrip
        For Each c As Control In root.Controls
            Dim strip = TryCast(c, ToolStrip)
            ' A qualifying strip is returned as soon as it is found in control order, ahead of any
            ' deeper one.
            If strip IsNot Nothing AndAlso Not TypeOf c Is MenuStrip AndAlso Not TypeOf c Is StatusStrip Then
                If FindItem(strip, ScreenStyle.ButtonRole.Danger, UiText.T("حذف")) IsNot Nothing OrElse FindItem(strip, ScreenStyle.ButtonRole.Secondary, UiText.T("تعديل")) IsNot Nothing Then
                    Return strip
                End If
            End If
            ' Grids are not searched, so their editing controls are never taken for a toolbar.
            If c.HasChildren AndAlso Not TypeOf c Is DataGridView Then
                Dim found = FindToolbar(c)
                If found IsNot Nothing Then Return found
            End If
        Next
        Return Nothing
    End Function

    Private Shared Function FindItem(ByVal strip As ToolStrip, ByVal role As ScreenStyle.ButtonRole, ByVal text As String) As ToolStripItem
        For Each item As ToolStripItem In strip.Items
            ' Items the current user is not permitted to use are treated as absent, so no icon
            ' column is created for them.
            If Not TypeOf item Is ToolStripButton OrElse Not AppPermissions.IsControlAllowed(item.Name, strip.FindForm()) Then Continue For
            ' Appending an empty string turns a null text into "". Removing "&" drops the mnemonic
            ' marker, so a label with an access key still matches.
            Dim label = (item.Text & String.Empty).Replace("&", String.Empty).Trim()
            ' Both the label prefix and the styled role must match. A button with the same text
            ' but another role is ignored.
            If label.StartsWith(text) AndAlso ScreenStyle.RoleOf(item.Name, item.Text) = role Then Return item
        Next
        Return Nothing
    End Function

    Private Shared Sub Attach(ByVal form As Form, ByVal grid As DataGridView, ByVal withEdit As Boolean, ByVal deleteAction As Action, ByVal canDelete As Func(Of Boolean))
        ' Either column already present means this grid was handled before. Returning here keeps a
        ' repeated Apply from adding a second pair of columns and handlers.
        If grid.Columns.Contains(EditColumnName) OrElse grid.Columns.Contains(DeleteColumnName) Then Return
        Dim editColumn As DataGridViewImageColumn = Nothing
        Dim removeColumn As DataGridViewImageColumn = Nothing
        If withEdit Then editColumn = NewColumn(grid, EditColumnName, UiText.T("تعديل"), LineIcons.Kind.Edit, ModernTheme.Accent, UiText.T("تعديل هذا السطر"))
        If deleteAction IsNot Nothing Then removeColumn = NewColumn(grid, DeleteColumnName, UiText.T("حذف"), LineIcons.Kind.Trash, ModernTheme.Danger, UiText.T("حذف هذا السطر"))

        AddHandler grid.CellFormatting, Sub(sender, e)
                                            ' Row index -1 is the header row and keeps its header
                                            ' text.
                                            If e.RowIndex < 0 Then Return
                                            ' The icon is supplied at format time for every row,
                                            ' so the row's bound data never decides what the icon
                                            ' cells show.
                                            If editColumn IsNot Nothing AndAlso e.ColumnIndex = editColumn.Index Then e.Value = editColumn.Image
                                            If removeColumn IsNot Nothing AndAlso e.ColumnIndex = removeColumn.Index Then e.Value = removeColumn.Image
                                        End Sub

        AddHandler grid.CellClick, Sub(sender, e)
                                       ' Header clicks are ignored so sorting and selection behave
                                       ' as before.
                                       If e.RowIndex < 0 Then Return
                                       Dim editHit = editColumn IsNot Nothing AndAlso e.ColumnIndex = editColumn.Index
                                       Dim deleteHit = removeColumn IsNot Nothing AndAlso e.ColumnIndex = removeColumn.Index
                                       If Not editHit AndAlso Not deleteHit Then Return
                                       Try
                                           LoadRow(grid, e.RowIndex)
                                           If editHit Then
                                               FocusFirstField(form, grid)
                                           Else
                                               ' Delete runs through the form's own delete button, only
                                               ' while it is enabled and after the user confirms.
                                               ToolbarMode.SetMode(form, FormMode.Edit)
                                               ' Enabled is read at click time, not at attach time,
                                               ' because the form toggles its delete button as its
                                               ' mode changes.
                                               If Not canDelete.Invoke() Then Return
                                               ' No is the default button, so pressing Enter at the
                                               ' prompt does not delete.
                                               If MessageBox.Show(UiText.T("حذف السطر المحدّد؟"), form.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then Return
                                               ' This is a shared flag and is set only around the
                                               ' delete call. Finally clears it even when the
                                               ' delete throws, so a later delete from elsewhere
                                               ' never sees it set.
                                               RowActions.ConfirmedByRow = True
                                               Try
                                                   deleteAction.Invoke()
                                               Finally
                                                   RowActions.ConfirmedByRow = False
                                               End Try
                                           End If
                                       Catch ex As Exception
                                           PublicFunctions.Log_Error(form.Name, "RowActions.Click", ex)
                                       End Try
                                   End Sub
    End Sub

    Private Shared Function NewColumn(ByVal grid As DataGridView, ByVal name As String, ByVal header As String, ByVal icon As LineIcons.Kind, ByVal color As Color, ByVal tip As String) As DataGridViewImageColumn
        Dim column As New DataGridViewImageColumn()
        column.Name = name
        column.HeaderText = header
        column.Image = LineIcons.Get_(icon, 20, color)
        column.ImageLayout = DataGridViewImageCellLayout.Normal
        column.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        ' Fixed width for the 20 px glyph.
        column.Width = 52
        column.MinimumWidth = 52
        column.Resizable = DataGridViewTriState.False
        column.ReadOnly = True
        column.SortMode = DataGridViewColumnSortMode.NotSortable
        column.ToolTipText = tip
        ' Clearing the null placeholder keeps an empty cell blank instead of showing the grid's
        ' default missing-image glyph.
        column.DefaultCellStyle.NullValue = Nothing
        column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        grid.Columns.Add(column)

        ' Position: edit icon first, the delete icon right after it.
        column.DisplayIndex = If(name = EditColumnName OrElse Not grid.Columns.Contains(EditColumnName), 0, 1)

        column.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        grid.ShowCellToolTips = True
        Return column
    End Function

    ''' <summary>Selects the row and runs the grid's own row-select click on it.</summary>
    Private Shared Sub LoadRow(ByVal grid As DataGridView, ByVal rowIndex As Integer)
        ' The click is raised on the first visible column other than the
        ' injected icon columns, so the form's handler loads the row as usual.
        Dim loadColumn = grid.Columns.Cast(Of DataGridViewColumn)().Where(Function(c) c.Visible AndAlso c.Name <> EditColumnName AndAlso c.Name <> DeleteColumnName).OrderBy(Function(c) c.DisplayIndex).FirstOrDefault()
        If loadColumn Is Nothing Then Return
        grid.ClearSelection()
        grid.CurrentCell = grid.Rows(rowIndex).Cells(loadColumn.Index)
        grid.Rows(rowIndex).Selected = True
        ' Raising the click on a data column, not an icon column, means this handler sees it again
        ' but exits at the hit test, so there is no recursion.
        OnCellClickMethod.Invoke(grid, {New DataGridViewCellEventArgs(loadColumn.Index, rowIndex)})
    End Sub

    Private Shared Sub FocusFirstField(ByVal form As Form, ByVal grid As DataGridView)
        Dim target = Inputs(form).Where(Function(c) Not grid.Contains(c) AndAlso c.Enabled AndAlso c.CanFocus).OrderBy(Function(c) c.TabIndex).FirstOrDefault()
        If target IsNot Nothing Then target.Focus()
    End Sub

    Private Shared Iterator Function ListGrids(ByVal root As Control) As IEnumerable(Of DataGridView)
        For Each c As Control In root.Controls
            Dim grid = TryCast(c, DataGridView)
            If grid IsNot Nothing Then
                ' A listing grid (read-only, or only read-only / invisible columns)
                ' without frozen columns, a leading image column, an add-row,
                ' unbound image columns or button columns gets the row actions.
                Dim listingOnly = grid.ReadOnly OrElse grid.Columns.Cast(Of DataGridViewColumn)().All(Function(col) col.ReadOnly OrElse Not col.Visible)
                ' When no column is visible this is Nothing, and the image-column test on it is
                ' false.
                Dim firstColumn = grid.Columns.Cast(Of DataGridViewColumn)().Where(Function(col) col.Visible).OrderBy(Function(col) col.DisplayIndex).FirstOrDefault()
                Dim hasFixedColumn = grid.Columns.Cast(Of DataGridViewColumn)().Any(Function(col) col.Frozen) OrElse TypeOf firstColumn Is DataGridViewImageColumn
                If listingOnly AndAlso Not hasFixedColumn AndAlso Not grid.AllowUserToAddRows AndAlso Not grid.Columns.OfType(Of DataGridViewImageColumn)().Any(Function(col) String.IsNullOrEmpty(col.DataPropertyName)) AndAlso Not grid.Columns.OfType(Of DataGridViewButtonColumn)().Any() Then
                    Yield grid
                End If
            ElseIf c.HasChildren Then
                For Each nested In ListGrids(c)
                    Yield nested
                Next
            End If
        Next
    End Function

    Private Shared Iterator Function Buttons(ByVal root As Control) As IEnumerable(Of Button)
        For Each c As Control In root.Controls
            Dim button = TryCast(c, Button)
            If button IsNot Nothing Then
                ' Hidden buttons and buttons with blank text are never candidates.
                If button.Visible AndAlso Not String.IsNullOrWhiteSpace(button.Text) Then Yield button
            ElseIf c.HasChildren AndAlso Not TypeOf c Is DataGridView Then
                For Each nested In Buttons(c)
                    Yield nested
                Next
            End If
        Next
    End Function

    Private Shared Iterator Function Inputs(ByVal root As Control) As IEnumerable(Of Control)
        For Each c As Control In root.Controls
            ' A hidden container is skipped with all of its children, so nothing inside it can
            ' receive focus.
            If Not c.Visible Then Continue For
            If TypeOf c Is TextBoxBase OrElse TypeOf c Is ComboBox Then
                Yield c
            ElseIf c.HasChildren AndAlso Not TypeOf c Is DataGridView Then
                For Each nested In Inputs(c)
                    Yield nested
                Next
            End If
        Next
    End Function

End Class
