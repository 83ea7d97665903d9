Imports System.Reflection

''' <summary>
''' Universal keyboard-first form navigation: Enter acts exactly like
''' Tab for every single-line input control that has no key handler of
''' its own. FixTabOrder rebuilds the tab order in visual reading order
''' in code instead of any designer reorder, and Walk visits each
''' control's children exactly once, so a field never gets the Enter
''' hop twice.
''' </summary>
Public NotInheritable Class EnterNavigation

    ' Snapping Top into row buckets recovers the real field rows from
    ' small vertical offsets without touching the design.
    Private Const RowBucket As Integer = 14

    ' Screens that handle Enter themselves: the POS/sales and purchase
    ' screens (their grids are the data-entry surface) and the keypad.
    Private Shared ReadOnly SkippedScreens As String() =
        { "Frm_SalesPOS", "Frm_Sales", "Frm_TabletSales", "Frm_Purchase", "Frm_KeyPad" }

    Private Shared ReadOnly EventsProperty As PropertyInfo =
        GetType(ComponentModel.Component).GetProperty("Events", BindingFlags.Instance Or BindingFlags.NonPublic)
    ' Key events a screen may already handle. Any one of these bound makes
    ' the control "handled", so the blanket walk never stacks a second
    ' hop on top of a real handler.
    Private Shared ReadOnly KeyEvents As Object() =
        { KeyField("EventKeyDown"), KeyField("EventKeyPress"),
          KeyField("EventKeyUp") }

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Returns the static keys Control uses to store its key-event handlers in Events.
    ''' </summary>
    Private Shared Function KeyField(name As String) As Object
        ' .NET names them EventKeyDown...; Mono's Control names the same keys KeyDownEvent...
        Const Flags = BindingFlags.Static Or BindingFlags.NonPublic
        Return If(GetType(Control).GetField(name, Flags),
                  GetType(Control).GetField(name.Substring(5) & "Event", Flags)).GetValue(Nothing)
    End Function

    ''' <summary>Screens call this in their Private Sub functions() to
    ''' activate universal Enter navigation. Nothing is done for a form
    ''' with an AcceptButton or for a screen that handles Enter
    ''' itself.</summary>
    Public Shared Sub Attach(form As Form)
        ' With an AcceptButton set, Enter already clicks that button, so the hop would compete
        ' with it.
        If form Is Nothing OrElse form.AcceptButton IsNot Nothing Then Exit Sub
        ' Screens are matched by type name only.
        If SkippedScreens.Contains(form.[GetType]().Name) Then Exit Sub
        Try
            ' Tab order is rebuilt before hooking so SelectNextControl follows the visual order.
            FixTabOrder(form, form.RightToLeft = RightToLeft.Yes)
            Walk(form)
        Catch ex As Exception
            Log_Error(form.Name, "EnterNavigation.Attach", ex)
        End Try
    End Sub

    Private Shared Sub Walk(parent As Control)
        For Each c As Control In parent.Controls
            If TypeOf c Is DataGridView Then Continue For
            If IsField(c) AndAlso Not HasKeyHandler(c) Then _
                AddHandler c.KeyDown, New KeyEventHandler(AddressOf Field_KeyDown)
            ' Descend once, and clear of NumericUpDown's internal edit box
            ' (the NumericUpDown itself already gets the hop) and of
            ' nested forms.
            If c.HasChildren AndAlso Not TypeOf c Is NumericUpDown AndAlso Not TypeOf c Is Form Then _
                Walk(c)
        Next
    End Sub

    Private Shared Function IsField(c As Control) As Boolean
        Dim tb = TryCast(c, TextBoxBase)
        ' Multiline text boxes are excluded because Enter there inserts a line break.
        If tb IsNot Nothing Then Return Not tb.Multiline
        Return TypeOf c Is ComboBox OrElse TypeOf c Is DateTimePicker OrElse
               TypeOf c Is NumericUpDown OrElse TypeOf c Is CheckBox OrElse
               TypeOf c Is RadioButton
    End Function

    ''' <summary>
    ''' Reflection reads the non-public Events list. A control with any KeyDown, KeyPress or KeyUp
    ''' handler counts as handled and is left alone.
    ''' </summary>
    Private Shared Function HasKeyHandler(c As Control) As Boolean
        ' Events is a protected property of EVERY Component (not just
        ' Control), so the Control-scoped key-event fields are always legal
        ' keys; .NET's EventHandlerList yields Nothing for an unbound key.
        Dim list As ComponentModel.EventHandlerList = CType(EventsProperty.GetValue(c), ComponentModel.EventHandlerList)
        For Each evt In KeyEvents
            If list(evt) IsNot Nothing Then Return True
        Next
        Return False
    End Function

    Private Shared Sub Field_KeyDown(sender As Object, e As KeyEventArgs)
        ' Only a bare Enter hops. Shift+Enter, Ctrl+Enter and keys a handler already consumed pass
        ' through.
        If e.KeyCode <> Keys.Enter OrElse e.Modifiers <> 0 OrElse e.Handled Then Exit Sub
        Dim c As Control = CType(sender, Control)
        ' An open drop-down's native Enter accepts the highlighted item; the
        ' hop is for the closed field only.
        Dim combo = TryCast(c, ComboBox)
        ' This check applies to combos only. Every other field type hops immediately.
        If combo IsNot Nothing AndAlso combo.DroppedDown Then Exit Sub
        Dim form = c.FindForm()
        If form Is Nothing Then Exit Sub
        e.Handled = True
        e.SuppressKeyPress = True ' no beep, no double char into the next edit
        ' Moves forward through tab stops only, into nested containers, wrapping from the last
        ' field back to the first.
        form.SelectNextControl(c, True, True, True, True)
    End Sub

    ''' <summary>Re-declares TabIndex in visual reading order - row by
    ''' row, then by side (right-first on a right-to-left form) -
    ''' recursing into nested containers. TableLayoutPanel and
    ''' FlowLayoutPanel children already follow their panel's own layout
    ''' order and are never re-touched; a single-child container is not a
    ''' reorder target either.</summary>
    Public Shared Sub FixTabOrder(parent As Control, rtl As Boolean)
        If Not TypeOf parent Is TableLayoutPanel AndAlso
           Not TypeOf parent Is FlowLayoutPanel AndAlso parent.Controls.Count > 1 Then
            ' Integer division buckets Top into 14 px bands: Top 100 and 110 both give 7 and share
            ' a row, while 112 gives 8. Bands can still split close fields, e.g. 97 gives 6 and 99
            ' gives 7.
            Dim children = parent.Controls.Cast(Of Control)().
                  OrderBy(Function(c) c.Top \ RowBucket).
                  ThenBy(Function(c) If(rtl, -c.Right, c.Left)).
                  ToList()
            ' TabIndex counts from 0 within this parent only. Each container orders its own
            ' children separately.
            For i = 0 To children.Count - 1
                children(i).TabIndex = i
            Next
        End If
        ' Recurse once: every container (GroupBox, Panel, layout panels)
        ' orders its children in its own private space.
        For Each c As Control In parent.Controls
            If c.HasChildren AndAlso Not TypeOf c Is DataGridView AndAlso Not TypeOf c Is NumericUpDown AndAlso Not TypeOf c Is Form Then _
                 FixTabOrder(c, rtl)
        Next
    End Sub
End Class
