Imports System.ComponentModel
Imports System.Reflection

''' <summary>
''' Standard CRUD toolbar state machine: resolves new / edit / delete / refresh
''' on the form's toolbar, sets every button's visibility from the Adding /
''' Editing / View state and the user's permissions, adds Save and Cancel
''' buttons, owns the edit flow and the delete confirmation, and focuses the
''' first field. The owner's existing Add/Edit handlers are taken over and
''' invoked explicitly by Save.
''' </summary>
Public NotInheritable Class CrudBar

    Private Enum Modes
        View
        Adding
        Editing
    End Enum

    Private NotInheritable Class State
        Public Form As Form
        Public Add As Component
        Public Edit As Component
        Public Delete As Component
        Public Refresh As Component
        Public Save As Component
        Public Cancel As Component
        Public AddHandler_ As [Delegate]
        Public EditHandler_ As [Delegate]
        Public RefreshHandler_ As [Delegate]
        Public HasSelection As Func(Of Boolean)
        Public CanEditNow As Func(Of Boolean)
        Public FirstField As Control
        Public Mode As Modes = Modes.View
        Public SelectedAtAdd As Boolean
        Public Key As String
        Public DirectAdd As Boolean
    End Class

    Private Shared ReadOnly EventsProp As PropertyInfo

    Shared Sub New()
        EventsProp = GetType(Component).GetProperty(
            "Events", BindingFlags.Instance Or BindingFlags.NonPublic)
    End Sub

    Private Sub New()
    End Sub

    ''' <summary>Resolves new / edit / delete / refresh by name on the toolbar and binds the CRUD state machine.</summary>
    Public Shared Sub Attach(form As Form, strip As ToolStrip, hasSelection As Func(Of Boolean),
                             Optional firstField As Control = Nothing,
                             Optional confirmDelete As Boolean = True,
                             Optional directAdd As Boolean = False)
        If form Is Nothing OrElse strip Is Nothing OrElse hasSelection Is Nothing Then Return
        Dim add As ToolStripItem = Nothing
        Dim edit As ToolStripItem = Nothing
        Dim del As ToolStripItem = Nothing
        Dim refresh As ToolStripItem = Nothing
        For Each item As ToolStripItem In strip.Items
            If TypeOf item IsNot ToolStripButton Then Continue For
            Select Case item.Name
                Case "Btn_Add" : add = item
                Case "Btn_Edit" : edit = item
                Case "Btn_Delete" : del = item
                ' Any button not named add, edit or delete becomes refresh when none has been
                ' picked yet, but a button named Btn_Refresh always replaces an earlier pick.
                Case Else : If item.Name = "Btn_Refresh" OrElse refresh Is Nothing Then refresh = item
            End Select
        Next
        Bind(form, add, edit, del, refresh, hasSelection, Nothing, firstField, confirmDelete, directAdd)
    End Sub

    ''' <summary>Binds the CRUD state machine to the given components, same lifecycle
    ''' as <see cref="Attach"/>.</summary>
    ''' <remarks>
    ''' Replaces the new / edit click handlers and invokes them explicitly only
    ''' when Save runs. Visibility is re-applied on Application.Idle.
    ''' </remarks>
    Public Shared Sub Bind(form As Form, add As Component, edit As Component, delete As Component,
                           refresh As Component, hasSelection As Func(Of Boolean),
                           Optional canEditNow As Func(Of Boolean) = Nothing,
                           Optional firstField As Control = Nothing,
                           Optional confirmDelete As Boolean = True,
                           Optional directAdd As Boolean = False)
        If form Is Nothing OrElse hasSelection Is Nothing Then Return
        Try
            Dim st = New State With {
                .Form = form, .Add = add, .Edit = edit, .Delete = delete,
                .Refresh = refresh, .HasSelection = hasSelection, .CanEditNow = canEditNow,
                .FirstField = firstField, .Key = AppPermissions.ScreenKeyOf(form),
                .DirectAdd = directAdd}
            ' Take detaches the owner's existing Add click handler and keeps it, so that handler
            ' now runs only from Save, not from the button click.
            st.AddHandler_ = Take(add, Sub() If st.DirectAdd Then AddNow(st) Else Enter(st, Modes.Adding))
            st.EditHandler_ = Take(edit, Sub() Enter(st, Modes.Editing))
            ' Refresh keeps its own handlers attached; the peeked delegate lets Enter, AddNow and
            ' CancelMode run a refresh.
            st.RefreshHandler_ = Peek(refresh)
            If confirmDelete AndAlso delete IsNot Nothing Then WrapDelete(delete, form)
            ' Save is inserted right after refresh, then Cancel at the same index, so the order is
            ' Refresh, Cancel, Save. With no usable refresh both stay Nothing, and Show ignores
            ' Nothing.
            st.Save = MakeSibling(refresh, "btn_CrudSave", If(Ar, UiText.T("حفظ"), "Save"),
                                  LineIcons.Kind.Save, Sub() Save(st))
            st.Cancel = MakeSibling(refresh, "btn_CrudCancel", If(Ar, UiText.T("إلغاء"), "Cancel"),
                                    LineIcons.Kind.Cancel, Sub() CancelMode(st))
            Track(st)
            Dim statusBar = TryCast(form.Controls.Find("lbl_Error", True).FirstOrDefault(), Label)
            If statusBar IsNot Nothing AndAlso statusBar.Dock = DockStyle.Bottom Then _
                ModernLayout.StatusBar(statusBar, 30)
        Catch ex As Exception
            ' A failure part way leaves any handlers already taken in their replaced state.
            PublicFunctions.Log_Error(form.Name, "CrudBar.Bind", ex)
        End Try
    End Sub

    Private Shared ReadOnly Property Ar() As Boolean
        Get
            Return PublicVariables.LanguageID <> Languages.English
        End Get
    End Property

    Private Shared Sub Enter(st As State, mode As Modes)
        ' SelectedAtAdd is captured after this refresh, and Apply uses it to leave Adding once a
        ' row becomes selected.
        If mode = Modes.Adding AndAlso st.HasSelection.Invoke() Then Invoke(st.RefreshHandler_, st.Refresh)
        st.Mode = mode
        st.SelectedAtAdd = st.HasSelection.Invoke()
        Apply(st)
        FocusFirst(st)
    End Sub

    ''' <summary>
    ''' With a row selected this only refreshes and stays in View; otherwise it saves at once, and
    ''' the Finally returns to View even if the save fails.
    ''' </summary>
    Private Shared Sub AddNow(st As State)
        If st.HasSelection.Invoke() Then
            Invoke(st.RefreshHandler_, st.Refresh)
        Else
            st.Mode = Modes.Adding
            Try
                Save(st)
            Finally
                st.Mode = Modes.View
            End Try
        End If
        Apply(st)
        FocusFirst(st)
    End Sub

    ''' <summary>Runs the owner's add or edit handler synchronously and drops back
    ''' to View only when it saved cleanly: a green status text counts as saved;
    ''' otherwise the Save/Cancel bar stays up for correction.</summary>
    Private Shared Sub Save(st As State)
        ' Only Adding picks the add handler, so every other mode runs the edit handler.
        Dim handler = If(st.Mode = Modes.Adding, st.AddHandler_, st.EditHandler_)
        Dim sender = If(st.Mode = Modes.Adding, st.Add, st.Edit)
        Dim statusLabel = TryCast(st.Form.Controls.Find("lbl_Error", True).FirstOrDefault(), Label)
        ' Without a status label every save counts as successful.
        Dim saved = statusLabel Is Nothing
        Dim changed = Sub(s As Object, e As EventArgs)
                          ' Only a non-blank text in green counts as saved. ToArgb makes a named
                          ' Green and an equal ARGB value compare equal.
                          If statusLabel.Text.Trim.Length > 0 AndAlso statusLabel.ForeColor.ToArgb = Color.Green.ToArgb Then saved = True
                      End Sub
        If statusLabel IsNot Nothing Then
            ' Clearing before subscribing keeps this reset from counting, and it means a repeated
            ' green message still raises TextChanged.
            statusLabel.Text = String.Empty
            AddHandler statusLabel.TextChanged, changed
        End If
        Try
            Invoke(handler, sender)
        Finally
            ' Unhooked in Finally so a throwing handler cannot leave the lambda attached. The
            ' exception still propagates, and the mode does not change.
            If statusLabel IsNot Nothing Then RemoveHandler statusLabel.TextChanged, changed
        End Try
        If saved Then
            st.Mode = Modes.View
            Apply(st)
        End If
    End Sub

    Private Shared Sub CancelMode(st As State)
        st.Mode = Modes.View
        Invoke(st.RefreshHandler_, st.Refresh)
        Apply(st)
        FocusFirst(st)
    End Sub

    Private Shared Sub Apply(st As State)
        ' Application.Idle can still fire for a form that has already been disposed.
        If st.Form.IsDisposed Then Return
        If st.Mode = Modes.Adding AndAlso Not st.SelectedAtAdd AndAlso st.HasSelection.Invoke() Then st.Mode = Modes.View
        Dim isView = st.Mode = Modes.View
        ' Edit and delete only show in View with a selected row.
        Dim hasRow = isView AndAlso st.HasSelection.Invoke()
        Dim canNow = hasRow AndAlso (st.CanEditNow Is Nothing OrElse st.CanEditNow.Invoke())
        Show(st.Add, isView AndAlso AppPermissions.CanAdd(st.Key))
        Show(st.Edit, canNow AndAlso AppPermissions.CanEdit(st.Key))
        Show(st.Delete, hasRow AndAlso AppPermissions.CanDelete(st.Key))
        Show(st.Refresh, isView)
        Show(st.Save, Not isView)
        Show(st.Cancel, Not isView)
    End Sub

    ''' <summary>Sets visibility and re-enables the component, since the designer
    ''' or the owner may leave some buttons disabled.</summary>
    Private Shared Sub Show(target As Component, visible As Boolean)
        Dim item = TryCast(target, ToolStripItem)
        If item IsNot Nothing Then
            ' Apply runs on every idle pass, so properties are only assigned when their value
            ' differs. Mono lays the strip out again only for an item it has already placed, so
            ' the strip is laid out here; without it a shown item stayed off-screen until a resize.
            If item.Available <> visible Then
                item.Available = visible
                If item.Owner IsNot Nothing Then item.Owner.PerformLayout()
            End If
            If Not item.Enabled Then item.Enabled = True
            Return
        End If
        Dim ctrl = TryCast(target, Control)
        If ctrl Is Nothing Then Return
        If ctrl.Visible <> visible Then ctrl.Visible = visible
        If Not ctrl.Enabled Then ctrl.Enabled = True
    End Sub

    Private Shared Sub Track(st As State)
        ' Errors are swallowed because Idle fires repeatedly and would otherwise keep throwing.
        Dim onIdle = New EventHandler(Sub(s, e)
                                          Try
                                              Apply(st)
                                          Catch
                                          End Try
                                      End Sub)
        AddHandler Application.Idle, onIdle
        ' Application.Idle is a static event. Without this the form stays referenced and Apply
        ' keeps running.
        AddHandler st.Form.Disposed, Sub(s, e) RemoveHandler Application.Idle, onIdle
        AddHandler st.Form.Shown, Sub(s, e)
                                      ' Deferred so Apply and focus run after the Shown handlers.
                                      st.Form.BeginInvoke(CType(Sub()
                                                                    Apply(st)
                                                                    FocusFirst(st)
                                                                End Sub, MethodInvoker))
                                  End Sub
        If st.Refresh IsNot Nothing Then
            Dim onRefresh = New EventHandler(Sub(s, e)
                                                 ' Deferred so focus moves after the refresh's own
                                                 ' click handlers have run.
                                                 st.Form.BeginInvoke(CType(Sub() FocusFirst(st), MethodInvoker))
                                             End Sub)
            Dim item = TryCast(st.Refresh, ToolStripItem)
            If item IsNot Nothing Then AddHandler item.Click, onRefresh Else AddHandler CType(st.Refresh, Control).Click, onRefresh
        End If
        Apply(st)
    End Sub

    Private Shared Sub FocusFirst(st As State)
        Try
            If st.FirstField IsNot Nothing AndAlso st.FirstField.CanFocus Then st.FirstField.Focus()
        Catch
        End Try
    End Sub

    Private Shared Function ClickKey(target As Component) As Object
        Dim type = If(TypeOf target Is ToolStripItem, GetType(ToolStripItem), GetType(Control))
        ' Reads the private static EventClick key that ToolStripItem or Control uses in its Events
        ' list (Mono names the same key ClickEvent).
        Const Flags = BindingFlags.Static Or BindingFlags.NonPublic
        Return If(type.GetField("EventClick", Flags), type.GetField("ClickEvent", Flags)).GetValue(Nothing)
    End Function

    ''' <summary>Returns the component's current Click handler without modifying it.</summary>
    Private Shared Function Peek(target As Component) As [Delegate]
        If target Is Nothing Then Return Nothing
        ' The stored delegate may combine several handlers.
        Return CType(EventsProp.GetValue(target), EventHandlerList).Item(ClickKey(target))
    End Function

    ''' <summary>Removes the component's current Click handler and installs a
    ''' replacement, returning what it removed (Nothing when none). The old handler
    ''' stays usable explicitly.</summary>
    Private Shared Function Take(target As Component, replacement As Action) As [Delegate]
        If target Is Nothing Then Return Nothing
        Dim key = ClickKey(target)
        Dim events = CType(EventsProp.GetValue(target), EventHandlerList)
        Dim captured = events.Item(key)
        ' Removing the combined delegate detaches every handler under the key.
        If captured IsNot Nothing Then events.RemoveHandler(key, captured)
        events.AddHandler(key, CType(Sub(s, e) replacement(), EventHandler))
        Return captured
    End Function

    Private Shared Sub Invoke(handler As [Delegate], source As Component)
        ' DynamicInvoke wraps a handler's exception in a TargetInvocationException.
        If handler IsNot Nothing Then handler.DynamicInvoke(source, EventArgs.Empty)
    End Sub

    Private Shared Sub WrapDelete(item As Component, form As Form)
        ' Declared first so the lambda can capture the delegate Take returns. If there was none,
        ' clicking Delete does nothing.
        Dim original As [Delegate] = Nothing
        original = Take(item, Sub()
                                  If original IsNot Nothing AndAlso Confirmer.Invoke(form) Then original.DynamicInvoke(item, EventArgs.Empty)
                              End Sub)
    End Sub

    ''' <summary>
    ''' Delete-confirmation prompt (default: Yes/No, RTL under Arabic). Swappable.
    ''' Returns True when the delete is confirmed.
    ''' </summary>
    Public Shared Property Confirmer As Func(Of IWin32Window, Boolean) = AddressOf Confirm

    Public Shared Function Confirm(owner As IWin32Window) As Boolean
        Return MessageBox.Show(owner,
                               If(Ar, UiText.T("حذف السجلّ المحدَّد؟ لا يمكن التراجع عن الحذف."),
                                  "Delete the selected record? This cannot be undone."),
                               If(Ar, UiText.T("تأكيد الحذف"), "Confirm delete"),
                               MessageBoxButtons.YesNo, MessageBoxIcon.Question,
                               MessageBoxDefaultButton.Button2,
                               CType(If(Ar, CType(UiText.MsgRtl, Integer), 0), MessageBoxOptions)) = DialogResult.Yes
    End Function

    ''' <summary>Creates a Save or Cancel sibling right after near, in the same
    ''' strip or container, with cloned style.</summary>
    Private Shared Function MakeSibling(near As Component, name As String, text As String,
                                        icon As LineIcons.Kind, click As Action) As Component
        Dim src = TryCast(near, ToolStripItem)
        If src IsNot Nothing AndAlso src.Owner IsNot Nothing Then
            Dim b As New ToolStripButton(text)
            b.Name = name
            b.Image = LineIcons.Get_(icon, 20, ModernTheme.TextPrimary)
            b.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
            b.TextImageRelation = TextImageRelation.ImageBeforeText
            b.Font = src.Font
            b.Padding = src.Padding
            b.Margin = src.Margin
            b.AutoSize = src.AutoSize
            ' Hidden until Apply shows it outside View.
            b.Available = False
            If Not src.AutoSize Then b.Size = src.Size
            AddHandler b.Click, Sub() click()
            With src.Owner
                .Items.Insert(.Items.IndexOf(src) + 1, b)
            End With
            Return b
        End If
        Dim source = TryCast(near, Button)
        If source IsNot Nothing AndAlso source.Parent IsNot Nothing Then
            Dim b As New Button With {
                .Name = name, .Text = text, .AutoSize = source.AutoSize, .Size = source.Size,
                .Margin = source.Margin, .Font = source.Font, .Cursor = Cursors.Hand, .Visible = False}
            ' The style is chosen by name: Save gets the accent style, anything else the secondary
            ' style.
            If name = "btn_CrudSave" Then ModernLayout.Accent(b) Else ModernLayout.Secondary(b)
            AddHandler b.Click, Sub() click()
            With source.Parent
                .Controls.Add(b)
                ' The child index is set after Add so the new button follows the source button.
                .Controls.SetChildIndex(b, .Controls.GetChildIndex(source) + 1)
            End With
            Return b
        End If
        Return Nothing
    End Function

End Class
