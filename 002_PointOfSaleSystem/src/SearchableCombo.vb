' Adds type-to-filter searching to a bound ComboBox without changing how it looks. Attach adds a
' normalized search-key column to the caller's table and binds the combo to its own DataView. It
' then wires event handlers that share closure state: the view, the remembered value and a
' reentrancy flag. Typing rebuilds the view's RowFilter from BuildFilter. Committing a row,
' leaving the combo, Escape and Enter all go through RestoreFullList, which clears the filter and
' re-selects the remembered value. Each Attach call creates its own view and handler set.
Imports System.Data
Imports System.Runtime.InteropServices
Imports System.Text

''' <summary>
''' أداة مركزية لإضافة خاصية البحث (Filter-as-you-type) لأي ComboBox موجود في المشروع
''' بدون تغيير في تصميم الفورم أو في شكل القائمة المنسدلة.
''' 
''' كيفية الاستخدام:
'''     SearchableCombo.Attach(cboSupplier, tblSuppliers, "ID", "SuppName")
''' يفضّل استخدامها مع SupplierCombo (Helper متخصص) أو تكوين سقوط عام.
''' </summary>
Public NotInheritable Class SearchableCombo

    ''' <summary>
    ''' Name of the column added to the caller's DataTable itself, not a copy. It holds each row's
    ''' NormalizeArabic display text and is what the LIKE clauses target, so it must match the
    ''' literal written inside BuildFilter.
    ''' </summary>
    Private Const SearchColumn As String = "__SearchKey"

    ''' <summary>
    ''' Only shared members are used, so no instance is ever created.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' تربط الـ ComboBox ببيانات الجدول عبر DataView خاص بها،
    ''' وتفعّل البحث بالكتابة دون إظهار قائمة فارغة.
    ''' </summary>
    ''' <param name="combo">الـ ComboBox المستهدف (يبقى DropDownStyle = DropDown)</param>
    ''' <param name="table">جدول البيانات القياسي للمشروع (يفضل استخدام Cache helper)</param>
    ''' <param name="valueMember">اسم عمود قيمة (مثلاً: ID)</param>
    ''' <param name="displayMember">اسم العمود المعروض (مثلاً: SuppName)</param>
    ''' <param name="placeholder">نص placeholder (اختياري) يظهر عند عدم وجود نص</param>
    Public Shared Sub Attach(combo As ComboBox,
                             table As DataTable,
                             valueMember As String,
                             displayMember As String,
                             Optional placeholder As String = "اكتب للبحث…")

        ' A null combo or table, or a missing display column, returns before anything is bound,
        ' leaving the combo untouched and without handlers.
        If combo Is Nothing OrElse table Is Nothing Then Exit Sub
        If Not table.Columns.Contains(displayMember) Then Exit Sub

        ' 1) نحضر عمود مفتاح البحث (نص مطبّع) داخل الجدول لاستخدامه في الفلترة
        EnsureSearchColumn(table, displayMember)

        ' 1b) DataView واحد لكل ربط، يُطبَّق عليه الفلتر دون المساس بالجدول نفسه.
        Dim view As New DataView(table)
        ' Closure state shared by every handler below. lastSelectedValue is what RestoreFullList
        ' re-selects. isRestoring is raised while handler code changes the selection, text or
        ' filter, so the handlers ignore the events those changes raise.
        Dim lastSelectedValue As Object = Nothing
        Dim isRestoring As Boolean = False

        ' 2) ضبط ربط الـ ComboBox
        combo.DropDownStyle = ComboBoxStyle.DropDown
        ' Built-in autocomplete is switched off so it cannot compete with the filtering driven by
        ' TextUpdate.
        combo.AutoCompleteMode = AutoCompleteMode.None
        combo.AutoCompleteSource = AutoCompleteSource.None
        combo.FormattingEnabled = True
        combo.ValueMember = valueMember
        combo.DisplayMember = displayMember
        ' Binding the view instead of the table lets RowFilter narrow the list while the table
        ' stays whole.
        combo.DataSource = view

        ' 3) Placeholder (نص إرشادي — لا يتسبب في قائمة فارغة)
        SetPlaceholder(combo, placeholder)

        ' 4) الربط السلوكي (Events)
        Dim suppress As Boolean = False
        ' Entering sets suppress so that only the first click after focus arrives re-selects all
        ' the text; Leave clears it again.
        AddHandler combo.Enter, Sub()
                                    suppress = True
                                    SelectAllText(combo)
                                End Sub
        AddHandler combo.Leave, Sub()
                                    suppress = False
                                End Sub
        AddHandler combo.Click, Sub()
                                    If combo.DroppedDown Then Exit Sub
                                    If Not suppress Then Exit Sub
                                    suppress = False
                                    Try
                                        ' Deferred with BeginInvoke so the selection is applied
                                        ' after the click has placed the caret; any exception is
                                        ' ignored.
                                        combo.BeginInvoke(New Action(Sub() SelectAllText(combo)))
                                    Catch ex As Exception
                                    End Try
                                End Sub
        ' Worked example: typing "ab cd" sets the filter to "[__SearchKey] LIKE '%ab%' AND
        ' [__SearchKey] LIKE '%cd%'". SelectedIndex is cleared first so the filtered list cannot
        ' auto-select a row over the typed text. Text and caret are then put back at the end of
        ' the term.
        AddHandler combo.TextUpdate, Sub()
                                         If isRestoring Then Exit Sub
                                         Dim term = combo.Text
                                         isRestoring = True
                                         Try
                                             combo.SelectedIndex = -1
                                             view.RowFilter = BuildFilter(term)
                                             combo.Text = term
                                             ' The list opens only when there is typed text and at
                                             ' least one match, so an empty drop-down never shows.
                                             Dim shouldOpen = view.Count > 0 AndAlso term.Length > 0
                                             If combo.DroppedDown <> shouldOpen Then combo.DroppedDown = shouldOpen
                                             combo.SelectionStart = term.Length
                                             combo.SelectionLength = 0
                                         Catch ex As Exception
                                             ' If filtering fails, the filter is dropped so the
                                             ' full list is shown rather than a stale subset.
                                             Try
                                                 view.RowFilter = String.Empty
                                             Catch
                                             End Try
                                         Finally
                                             isRestoring = False
                                         End Try
                                     End Sub
        AddHandler combo.SelectionChangeCommitted, Sub()
                                                       If isRestoring Then Exit Sub
                                                       lastSelectedValue = combo.SelectedValue
                                                       ' isRestoring is passed ByRef, so RestoreFullList
                                                       ' raises and clears this same captured flag.
                                                       RestoreFullList(combo, view, lastSelectedValue, isRestoring)
                                                   End Sub
        ' A selection set from code is remembered too, so a later restore shows it again; rows
        ' passed with the arrow keys in the open list are not, so Escape still goes back.
        AddHandler combo.SelectedIndexChanged, Sub()
                                                   If isRestoring Then Exit Sub
                                                   If combo.SelectedIndex >= 0 AndAlso Not combo.DroppedDown Then lastSelectedValue = combo.SelectedValue
                                               End Sub
        ' The row that binding selected before these handlers existed is remembered as well.
        If combo.SelectedIndex >= 0 Then lastSelectedValue = combo.SelectedValue
        ' Second Leave handler. Blank text forgets the choice. Text equal to a row's display text
        ' after trimming and normalizing adopts that row. Any other text keeps the previous value,
        ' so typing "zz" over a chosen row reverts the text to that row.
        AddHandler combo.Leave, Sub()
                                    If isRestoring Then Exit Sub
                                    If String.IsNullOrWhiteSpace(combo.Text) Then
                                        lastSelectedValue = Nothing
                                    Else
                                        Dim match = FindExact(view.Table, displayMember, valueMember, combo.Text)
                                        If match IsNot Nothing Then lastSelectedValue = match
                                    End If
                                    RestoreFullList(combo, view, lastSelectedValue, isRestoring)
                                End Sub
        AddHandler combo.KeyDown, Sub(s As Object, e As KeyEventArgs)
                                      ' Down opens a closed list and Escape reverts to the
                                      ' remembered value. With Enter, a highlighted row wins;
                                      ' otherwise the first filtered row is taken. For example, if
                                      ' typing leaves three rows and none is highlighted,
                                      ' view.Item(0) becomes the choice.
                                      If e.KeyCode = Keys.Down AndAlso Not combo.DroppedDown Then
                                          combo.DroppedDown = True
                                          e.Handled = True
                                      ElseIf e.KeyCode = Keys.Escape Then
                                          combo.DroppedDown = False
                                          RestoreFullList(combo, view, lastSelectedValue, isRestoring)
                                          e.Handled = True
                                      ElseIf e.KeyCode = Keys.Enter Then
                                          If combo.SelectedIndex >= 0 AndAlso combo.SelectedIndex < view.Count Then
                                              lastSelectedValue = combo.SelectedValue
                                          ElseIf view.Count > 0 AndAlso view.Table.Columns.Contains(valueMember) Then
                                              lastSelectedValue = view.Item(0)(valueMember)
                                          End If
                                          combo.DroppedDown = False
                                          RestoreFullList(combo, view, lastSelectedValue, isRestoring)
                                      End If
                                  End Sub

    End Sub

    Private Shared Sub SelectAllText(combo As ComboBox)
        Try
            ' Nothing is selected for a disposed combo or while the list is open.
            If combo Is Nothing OrElse combo.IsDisposed Then Exit Sub
            If combo.DroppedDown Then Exit Sub
            combo.SelectionStart = 0
            combo.SelectionLength = If(combo.Text Is Nothing, 0, combo.Text.Length)
        Catch ex As Exception
            ' skip
        End Try
    End Sub

    ''' <summary>
    ''' Clears the selection before removing the filter, then sets SelectedValue against the full
    ''' list and rewrites Text from the selected row. A null or DBNull value, or a value matching no
    ''' row, leaves the text empty. The Finally block resets the caller's flag even when an error is
    ''' logged.
    ''' </summary>
    Private Shared Sub RestoreFullList(combo As ComboBox,
                                       view As DataView,
                                       value As Object,
                                       ByRef suppress As Boolean)
        suppress = True
        Try
            combo.SelectedIndex = -1
            view.RowFilter = String.Empty
            If value Is Nothing OrElse IsDBNull(value) Then
                combo.Text = String.Empty
            Else
                combo.SelectedValue = value
                combo.Text = DisplayTextOf(combo)
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error("SearchableCombo", "RestoreFullList", ex)
        Finally
            suppress = False
        End Try
    End Sub

    ''' <summary>
    ''' Reads the display column from a DataRowView item. Other item types fall back to
    ''' Convert.ToString, and DBNull or any error gives an empty string.
    ''' </summary>
    Private Shared Function DisplayTextOf(combo As ComboBox) As String
        Try
            If combo.SelectedIndex < 0 Then Return String.Empty
            Dim item = combo.SelectedItem
            If item Is Nothing Then Return String.Empty

            Dim rowView = TryCast(item, DataRowView)
            If rowView Is Nothing OrElse Not rowView.Row.Table.Columns.Contains(combo.DisplayMember) Then
                Return Convert.ToString(item)
            End If
            If IsDBNull(rowView(combo.DisplayMember)) Then Return String.Empty
            Return Convert.ToString(rowView(combo.DisplayMember))
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Scans the whole table, not the filtered view, so a match is found whatever filter is active.
    ''' Both sides are trimmed, normalized and compared ordinally, and the first matching row wins
    ''' when names repeat.
    ''' </summary>
    Private Shared Function FindExact(table As DataTable,
                                      displayMember As String,
                                      valueMember As String,
                                      text As String) As Object
        If String.IsNullOrWhiteSpace(text) Then Return Nothing
        Dim n = NormalizeArabic(text.Trim())
        For Each dr As DataRow In table.Rows
            If IsDBNull(dr(displayMember)) Then Continue For
            If String.Equals(NormalizeArabic(Convert.ToString(dr(displayMember)).Trim()), n, StringComparison.Ordinal) Then
                Return dr(valueMember)
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Only rows whose key is still DBNull are filled. Rows added later get keys on the next
    ''' Attach, while an edited display value keeps its old key. An error is logged and can leave
    ''' some rows without a key.
    ''' </summary>
    Private Shared Sub EnsureSearchColumn(table As DataTable, displayMember As String)
        Try
            If Not table.Columns.Contains(SearchColumn) Then
                table.Columns.Add(SearchColumn, GetType(String))
            End If
            For Each dr As DataRow In table.Rows
                If Not IsDBNull(dr(SearchColumn)) Then Continue For
                Dim raw As String = If(IsDBNull(dr(displayMember)),
                                       String.Empty,
                                       Convert.ToString(dr(displayMember)))
                dr(SearchColumn) = NormalizeArabic(raw)
            Next
        Catch ex As Exception
            PublicFunctions.Log_Error("SearchableCombo", "EnsureSearchColumn", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Applied to both stored keys and typed terms, so both sides fold the same way. Other
    ''' characters are lowercased invariantly, e.g. "ABC" becomes "abc". Null or empty input gives
    ''' an empty string.
    ''' </summary>
    Friend Shared Function NormalizeArabic(text As String) As String
        If String.IsNullOrEmpty(text) Then Return String.Empty

        Dim sb As New StringBuilder(text.Length)
        For Each c As Char In text
            Select Case AscW(c)
                Case &H64B To &H652
                    ' تشكيل: يُحذف
                Case &H622, &H623, &H625, &H671, &H672, &H673
                    sb.Append(ChrW(&H627))
                Case &H626, &H649
                    sb.Append(ChrW(&H64A))
                Case &H629
                    sb.Append(ChrW(&H647))
                Case &H624
                    sb.Append(ChrW(&H648))
                Case &H640
                Case Else
                    sb.Append(Char.ToLowerInvariant(c))
            End Select
        Next
        Return sb.ToString()
    End Function

    Private Shared Function BuildFilter(term As String) As String
        ' Whitespace-only input yields an empty filter, which shows every row. Tokens split on
        ' spaces and tabs are joined with AND, so each must appear somewhere in the key, in any
        ' order.
        If String.IsNullOrWhiteSpace(term) Then Return String.Empty
        Dim normalized = NormalizeArabic(term)
        Dim tokens = normalized.Split(New Char() {" "c, ControlChars.Tab},
                                      StringSplitOptions.RemoveEmptyEntries)
        If tokens.Length = 0 Then Return String.Empty

        Dim parts As New List(Of String)()
        For Each token As String In tokens
            parts.Add("[__SearchKey] LIKE '%" & EscapeFilter(token) & "%'")
        Next
        Return String.Join(" AND ", parts.ToArray())
    End Function

    ''' <summary>
    ''' A quote is doubled to stay inside the filter's string literal. The characters %, *, [ and ]
    ''' are wrapped in brackets so LIKE treats them literally, e.g. "50%" becomes "50[%]".
    ''' </summary>
    Private Shared Function EscapeFilter(value As String) As String
        Dim sb As New StringBuilder()
        For Each c As Char In value
            Select Case c
                Case "'"c
                    sb.Append("''")
                Case "%"c, "["c, "]"c, "*"c
                    sb.Append("[").Append(c).Append("]")
                Case Else
                    sb.Append(c)
            End Select
        Next
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Sends the cue text to the combo's inner edit window, found through GetComboBoxInfo. Reading
    ''' Handle creates the handle if it does not exist yet. An empty placeholder or any failure
    ''' leaves the combo without cue text.
    ''' </summary>
    Private Shared Sub SetPlaceholder(combo As ComboBox, placeholder As String)
        If String.IsNullOrEmpty(placeholder) Then Exit Sub
        Try
            Dim info As New COMBOBOXINFO()
            info.cbSize = Marshal.SizeOf(info)
            If GetComboBoxInfo(combo.Handle, info) AndAlso info.hwndItem <> IntPtr.Zero Then
                SendMessage(info.hwndItem, EM_SETCUEBANNER, IntPtr.Zero, placeholder)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The sequential layout must match the native structure, and cbSize is filled in before the
    ''' call. Only hwndItem is read afterwards.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Private Structure COMBOBOXINFO
        Public cbSize As Integer
        Public rcItem As Rectangle
        Public rcButton As Rectangle
        Public stateButton As Integer
        Public hwndCombo As IntPtr
        Public hwndItem As IntPtr
        Public hwndList As IntPtr
    End Structure

    <DllImport("user32.dll", CharSet:=CharSet.Auto)>
    Private Shared Function GetComboBoxInfo(hwnd As IntPtr, ByRef info As COMBOBOXINFO) As Boolean
    End Function

    ''' <summary>
    ''' CharSet.Auto marshals the string as Unicode on Windows NT-based systems, which is the form
    ''' this message expects.
    ''' </summary>
    <DllImport("user32.dll", CharSet:=CharSet.Auto)>
    Private Shared Function SendMessage(hwnd As IntPtr, msg As Integer, wParam As IntPtr, lParam As String) As IntPtr
    End Function

    ''' <summary>
    ''' Win32 edit-control message that sets the grey cue text shown while the box is empty.
    ''' </summary>
    Private Const EM_SETCUEBANNER As Integer = &H1501

End Class
