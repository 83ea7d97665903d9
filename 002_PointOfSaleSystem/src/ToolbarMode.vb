''' <summary>
''' Switches a form's toolbar between a new-record layout and an edit-record layout by showing or
''' hiding its add, edit, delete and refresh buttons. Attach finds the toolbar, resolves the buttons
''' by caption, reads each button's permission once, and stores all of it in a Binding keyed by
''' form. Button clicks and list selections all go through Later, which posts Evaluate. Evaluate
''' picks a mode and hands it to Show, which applies it to each button through Place. SetMode lets a
''' caller force a mode directly on a form that is already attached.
''' </summary>
Public NotInheritable Class ToolbarMode

    ''' <summary>
    ''' Per-form state shared by every handler closure. Allowed is filled once in Attach, so
    ''' permission changes made after that point are not seen.
    ''' </summary>
    Private NotInheritable Class Binding
        Public Form As Form
        Public Strip As ToolStrip
        Public Add As ToolStripItem
        Public Edit As ToolStripItem
        Public Delete As ToolStripItem
        Public Refresh As ToolStripItem
        Public RecordField As Reflection.FieldInfo
        Public RecordProperty As Reflection.PropertyInfo
        Public Mode As FormMode = FormMode.New
        Public Allowed As New Dictionary(Of ToolStripItem, Boolean)
    End Class

    ''' <summary>
    ''' The table holds its form keys weakly, so a closed form can still be collected without
    ''' removing its entry.
    ''' </summary>
    Private Shared ReadOnly _attached As New Runtime.CompilerServices.ConditionalWeakTable(Of Form, Binding)

    Private Sub New()
    End Sub

    Public Shared Sub Attach(ByVal form As Form)
        If form Is Nothing OrElse form.IsDisposed Then Return

        Dim binding As Binding = Nothing
        ' A second Attach on the same form returns here, so handlers are never wired twice.
        If _attached.TryGetValue(form, binding) Then Return

        Try
            Dim strip As ToolStrip = FindStrip(form)
            If strip Is Nothing Then Return

            binding = New Binding With {
                .Form = form,
                .Strip = strip,
                .Add = Item(strip, UiText.T("اضافة"), UiText.T("إضافة")),
                .Edit = Item(strip, UiText.T("تعديل")),
                .Delete = Item(strip, UiText.T("حذف")),
                .Refresh = Item(strip, UiText.T("تحديث"))
            }

            ' A form that lacks either an add or an edit button is left untouched and is not
            ' recorded, so a later Attach searches again.
            If binding.Add Is Nothing OrElse binding.Edit Is Nothing Then Return
            FindRecord(binding)

            For Each it As ToolStripItem In {binding.Add, binding.Edit, binding.Delete, binding.Refresh}
                If it IsNot Nothing Then
                    binding.Allowed(it) = AppPermissions.IsControlAllowed(it.Name, form)
                End If
            Next

            _attached.Add(form, binding)

            For Each it As ToolStripItem In {binding.Add, binding.Edit, binding.Delete, binding.Refresh}
                If it IsNot Nothing Then AddHandler it.Click, Sub() Later(binding, Nothing)
            Next

            HookLists(form, binding)
            Evaluate(binding, Nothing)
        Catch ex As Exception
            PublicFunctions.Log_Error(form.Name, "ToolbarMode.Attach", ex)
        End Try
    End Sub

    Public Shared Sub SetMode(ByVal form As Form, ByVal mode As FormMode)
        Dim binding As Binding = Nothing
        ' Forms that were never attached are ignored without any error.
        If form Is Nothing OrElse Not _attached.TryGetValue(form, binding) Then Return
        Show(binding, mode)
    End Sub

    Private Shared Sub Later(ByVal b As Binding, ByVal hint As FormMode?)
        SafeUI.Post(b.Form, Sub() Evaluate(b, hint))
    End Sub

    Private Shared Sub Evaluate(ByVal b As Binding, ByVal hint As FormMode?)
        Dim record As Integer? = ReadRecord(b)
        Dim mode As FormMode
        ' Priority is the form's record id first, then the hint, then the stored mode. For
        ' example, a grid click posts the hint Edit, but if the id field reads 0 the mode is still
        ' the enum value 0. The hint only wins when no id member was found or reading it failed.
        If record.HasValue Then
            mode = CType(If(record.Value > 0, 1, 0), FormMode)
        ElseIf hint.HasValue Then
            mode = hint.Value
        Else
            mode = b.Mode
        End If
        Show(b, mode)
    End Sub

    Private Shared Sub Show(ByVal b As Binding, ByVal mode As FormMode)
        b.Mode = mode

        ' Layout is suspended so the several visibility changes cause a single relayout, and
        ' Finally resumes layout even if something throws.
        b.Strip.SuspendLayout()
        Try
            Place(b, b.Add, mode = FormMode.New)
            Place(b, b.Edit, mode = FormMode.Edit)
            Place(b, b.Delete, mode = FormMode.Edit)
            Place(b, b.Refresh, True)

            For Each entry As ToolStripItem In b.Strip.Items
                ' Labels whose trimmed text is a lone dash are hidden in every mode.
                If TypeOf entry Is ToolStripLabel AndAlso entry.Text.Trim() = "-" Then
                    entry.Available = False
                End If
            Next
        Finally
            b.Strip.ResumeLayout(True)
        End Try
    End Sub

    Private Shared Sub Place(ByVal b As Binding, ByVal it As ToolStripItem, ByVal wanted As Boolean)
        If it Is Nothing Then Return
        ' An item is shown and enabled only when the mode wants it and its stored permission
        ' allows it. This lookup cannot miss, because Attach recorded every non-null item.
        Dim allowed As Boolean = wanted AndAlso b.Allowed(it)
        it.Available = allowed
        it.Enabled = allowed
    End Sub

    Private Shared Function FindStrip(ByVal root As Control) As ToolStrip
        ' A depth-first search that returns the first strip which is neither a MenuStrip nor a
        ' StatusStrip and has an add button. Children of a DataGridView are not searched.
        For Each c As Control In root.Controls
            Dim ts As ToolStrip = TryCast(c, ToolStrip)
            If ts IsNot Nothing AndAlso Not TypeOf c Is MenuStrip AndAlso Not TypeOf c Is StatusStrip Then
                If Item(ts, UiText.T("اضافة"), UiText.T("إضافة")) IsNot Nothing Then Return ts
            End If
            If c.HasChildren AndAlso Not TypeOf c Is DataGridView Then
                Dim found As ToolStrip = FindStrip(c)
                If found IsNot Nothing Then Return found
            End If
        Next
        Return Nothing
    End Function

    Private Shared Function Item(ByVal strip As ToolStrip, ParamArray ByVal texts() As String) As ToolStripItem
        For Each it As ToolStripItem In strip.Items
            ' Only ToolStripButtons qualify. Mnemonic ampersands and the Arabic tatweel are
            ' removed before comparing. A caption matches when it equals a text or starts with
            ' that text plus a space, so "X (F2)" matches "X".
            If Not TypeOf it Is ToolStripButton Then Continue For
            Dim norm As String = If(it.Text, String.Empty).Replace("&", String.Empty).Replace("ـ", String.Empty).Trim()
            For Each t As String In texts
                If norm = t OrElse norm.StartsWith(t & " ") Then Return it
            Next
        Next
        Return Nothing
    End Function

    Private Shared Sub FindRecord(ByVal b As Binding)
        Dim t As Type = b.Form.GetType()
        ' Names are tried in this order, checking the field before the property for each name.
        ' DeclaredOnly ignores members inherited from base forms, and only Integer members count.
        For Each n As String In {"_ID", "ID", "_Id", "Id"}
            Dim f As System.Reflection.FieldInfo = t.GetField(n, Reflection.BindingFlags.DeclaredOnly Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic)
            If f IsNot Nothing AndAlso f.FieldType Is GetType(Integer) Then
                b.RecordField = f
                Return
            End If
            Dim p As System.Reflection.PropertyInfo = t.GetProperty(n, Reflection.BindingFlags.DeclaredOnly Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic)
            If p IsNot Nothing AndAlso p.PropertyType Is GetType(Integer) AndAlso p.CanRead AndAlso p.GetIndexParameters().Length = 0 Then
                b.RecordProperty = p
                Return
            End If
        Next
    End Sub

    Private Shared Function ReadRecord(ByVal b As Binding) As Integer?
        Try
            ' Any reflection failure yields Nothing, so Evaluate falls back to the hint or the
            ' stored mode.
            If b.RecordField IsNot Nothing Then Return CInt(b.RecordField.GetValue(b.Form))
            If b.RecordProperty IsNot Nothing Then Return CInt(b.RecordProperty.GetValue(b.Form, Nothing))
        Catch
        End Try
        Return Nothing
    End Function

    Private Shared Sub HookLists(ByVal root As Control, ByVal b As Binding)
        For Each c As Control In root.Controls
            Dim g As DataGridView = TryCast(c, DataGridView)
            Dim t As TreeView = TryCast(c, TreeView)
            ' A grid or tree is hooked, but its own children are not searched. Other containers
            ' are searched recursively.
            If g IsNot Nothing Then
                AddHandler g.CellClick, Sub(s As Object, e As DataGridViewCellEventArgs)
                                            ' RowIndex is -1 for header clicks, so those clicks
                                            ' leave the mode alone.
                                            If Not e.RowIndex < 0 Then Later(b, FormMode.Edit)
                                        End Sub
            ElseIf t IsNot Nothing Then
                AddHandler t.AfterSelect, Sub(s As Object, e As TreeViewEventArgs) Later(b, FormMode.Edit)
            ElseIf c.HasChildren Then
                HookLists(c, b)
            End If
        Next
    End Sub
End Class
