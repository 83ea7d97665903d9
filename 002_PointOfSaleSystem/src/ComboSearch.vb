''' <summary>
''' Gives a ComboBox type-to-find search-and-select behavior by filtering its
''' bound DataView as the user types, replacing the flaky built-in AutoComplete.
'''
''' The combo becomes an editable DropDown; a commit takes the highlighted row,
''' else the first filtered row:
'''  - a normal Enter commits the highlighted row,
'''  - a barcode scanner's synthetic Enter-after-typing commits the filtered item.
''' </summary>
Public NotInheritable Class ComboSearch
    ''' <summary>
    ''' One shared set for all combos. A combo is in it from its first typed change until the search
    ''' is committed.
    ''' </summary>
    Private Shared ReadOnly _busy As New HashSet(Of ComboBox)

    Private Sub New()
    End Sub

    ''' <summary>
    ''' True while a typed search in the combo has not been committed yet. While it
    ''' is true the filter is applied and <c>SelectedValue</c> is not final, so
    ''' external refreshes that read <c>SelectedValue</c> should check this flag.
    ''' </summary>
    Public Shared Function Busy(ByVal combo As ComboBox) As Boolean
        Return combo IsNot Nothing AndAlso _busy.Contains(combo)
    End Function

    Private Shared Function Esc(ByVal s As String) As String
        ' Escapes a term for a RowFilter LIKE pattern. Quotes are doubled and [, % and * become
        ' bracketed literals, so 50% is matched as 50[%].
        Return (s.Replace("'", "''").Replace("[", "[[]").Replace("%", "[%]").Replace("*", "[*]"))
    End Function

    Public Shared Sub Attach(ByVal combo As ComboBox, ByVal onCommit As Action, ByVal ParamArray searchColumns() As String)
        If combo Is Nothing Then Exit Sub
        ' Typing needs an editable DropDown, and built-in autocomplete is turned off so it does
        ' not fight the filter.
        combo.DropDownStyle = ComboBoxStyle.DropDown
        combo.AutoCompleteMode = AutoCompleteMode.None
        combo.AutoCompleteSource = AutoCompleteSource.None

        Dim GetView = Function() As DataView
                          Dim t = TryCast(combo.DataSource, DataTable)
                          If t IsNot Nothing Then Return t.DefaultView
                          Return TryCast(combo.DataSource, DataView)
                      End Function

        Dim CommitSelection = Sub()
                                  ' Clicks and leaving the combo without a typed search change
                                  ' nothing.
                                  If Not _busy.Contains(combo) Then Exit Sub

                                  Dim v = GetView()
                                  Dim pick As Object = Nothing
                                  If v IsNot Nothing Then
                                      ' The pick is read before the filter is cleared, since
                                      ' clearing it repositions the list. The highlighted row
                                      ' wins, else the first filtered row.
                                      If combo.SelectedIndex >= 0 Then
                                          pick = combo.SelectedValue
                                      ElseIf v.Count > 0 Then
                                          pick = v.Item(0)(combo.ValueMember)
                                      End If
                                      v.RowFilter = ""
                                  End If

                                  If pick IsNot Nothing Then
                                      combo.SelectedValue = pick
                                  ElseIf combo.Items.Count > 0 Then
                                      combo.SelectedIndex = 0
                                  End If

                                  ' Removed before onCommit runs, so the callback sees Busy as
                                  ' False.
                                  _busy.Remove(combo)
                                  If onCommit IsNot Nothing Then onCommit()
                              End Sub

        ' Filter as you type and open the list when there are matches.
        AddHandler combo.TextUpdate,
            Sub()
                Dim v = GetView()
                If v Is Nothing Then Exit Sub
                _busy.Add(combo)
                Dim t = combo.Text
                Dim term = t.Trim()
                Try
                    ' Each listed column that exists is ORed in and converted to text so numeric
                    ' columns match too. If none exists, the filter is empty.
                    v.RowFilter = If(term.Length = 0, "",
                        String.Join(" OR ", searchColumns _
                            .Where(Function(c) v.Table.Columns.Contains(c)) _
                            .Select(Function(c) "CONVERT([" + c + "], 'System.String') LIKE '%" + Esc(term) + "%'")))
                Catch
                    ' An invalid filter shows the whole list instead of throwing.
                    v.RowFilter = ""
                End Try
                ' Clearing the selection, then restoring the typed text and caret, keeps the list
                ' from overwriting what the user typed.
                combo.SelectedIndex = -1
                If term.Length > 0 AndAlso v.Count > 0 AndAlso Not combo.DroppedDown Then combo.DroppedDown = True
                combo.Text = t
                combo.SelectionStart = t.Length
                Cursor.Current = Cursors.Default
            End Sub

        ' Explicit pick — accept the row the user clicked.
        AddHandler combo.SelectionChangeCommitted, Sub() CommitSelection()

        ' A barcode scanner finishes a scan with Enter — accept the filtered item.
        AddHandler combo.KeyDown,
            Sub(s, e)
                ' Enter is consumed only while a search is pending; otherwise it reaches the form
                ' as usual.
                If e.KeyCode = Keys.Enter AndAlso _busy.Contains(combo) Then
                    CommitSelection()
                    e.Handled = True
                    e.SuppressKeyPress = True
                End If
            End Sub

        ' Restore the full list once the user leaves the combo.
        AddHandler combo.Leave, Sub() CommitSelection()
    End Sub
End Class
