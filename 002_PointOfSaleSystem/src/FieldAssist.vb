''' <summary>
''' Screen-agnostic field assistant.  Attach(form) walks every control on the form
''' at runtime and wires these behaviours automatically:
'''   1. A text box whose name marks it as Arabic (Arabic/ArName/NameAr/ADesc/ArDesc or a
'''      trailing "Ar") is paired with its English twin: while the English box is empty or
'''      still holds the last mirrored value, it follows the Arabic box's text.
'''   2. A numeric entry box gets the project KeyPad, placed right next to the field.
'''   3. When the form is shown, the first usable input gets the focus.
''' </summary>
Public NotInheritable Class FieldAssist

    ' Re-entrance guard while the modal KeyPad is open.
    Private Shared _padOpen As Boolean

    ' One entry per form, so nothing is wired twice if Attach is called again.
    Private Shared ReadOnly _attached As New System.Runtime.CompilerServices.ConditionalWeakTable(Of Form, Object)
    ' Source box -> last text mirrored from it.
    Private Shared ReadOnly _mirrorFrom As New System.Runtime.CompilerServices.ConditionalWeakTable(Of TextBox, String)
    ' Field names that suggest numeric content.
    Private Shared ReadOnly NumericName As New System.Text.RegularExpressions.Regex("(qty|quantity|kmiya|price|cost|amount|value|cash|discount|disc|percent|perc|rate|count|total|limit|balance|salary|tax|vat|commission|paid|pay|fee|wage|bonus|deduct|installment|credit|debit|weight|factor|minimum|maximum|min|max|number|num|no$|days|hours|period|points)",
        System.Text.RegularExpressions.RegexOptions.IgnoreCase Or System.Text.RegularExpressions.RegexOptions.Compiled)
    ' Field names that are text even though they look numeric; checked first.
    Private Shared ReadOnly NotNumericName As New System.Text.RegularExpressions.Regex("(name|desc|note|remark|address|phone|mobile|email|barcode|search|code|user|pass|serial|account|path|url|ip|card|ref|reason|ArTax|EnTax|cheque|invoice|unvoice|taxnumber|text|^txt_no$|forvalue)",
        System.Text.RegularExpressions.RegexOptions.IgnoreCase Or System.Text.RegularExpressions.RegexOptions.Compiled)
    ' Forms that already own a numpad system are left alone.
    Private Shared ReadOnly OwnPadScreens As String() = {"Frm_SalesPOS", "Frm_Sales", "Frm_TabletSales", "Frm_Payment", "Frm_Purchase", "Frm_KeyPad", "Frm_Login", "Frm_Main", "Frm_Message"}

    Private Sub New()
    End Sub

    Public Shared Sub Attach(ByVal form As Form)
        If form Is Nothing OrElse form.IsDisposed Then
            Return
        End If

        ' The match is on the bare type name only: a form with a different type name is wired,
        ' even if it derives from one of these.
        If Array.IndexOf(OwnPadScreens, form.GetType().Name) >= 0 Then Return
        Dim already As Object = Nothing
        If _attached.TryGetValue(form, already) Then
            Return
        End If
        ' The form is marked before any wiring, so a later Attach call returns early even if
        ' this one fails partway. The table holds forms weakly, so closed and collected forms
        ' drop out of it by themselves.
        _attached.Add(form, True)

        ' Attach is only a nicety: a failure must never break the form's open.
        Try
            WireMirrors(form)
            WireNumeric(form)
            AddHandler form.Shown, Sub()
                                       FieldAssist.FocusFirstField(form)
                                   End Sub
            ' Shown is raised once, on first display. A form that is already visible needs the
            ' focus step queued until after the current message.
            If form.Visible Then form.BeginInvoke(New MethodInvoker(Sub() FieldAssist.FocusFirstField(form)))
        Catch ex As Exception
            Log_Error(form.Name, "FieldAssist.Attach", ex)
        End Try
    End Sub

    ' ---------- auto-focus the first input ----------

    Private Shared Sub FocusFirstField(ByVal form As Form)
        Try
            If form.IsDisposed OrElse Not form.Visible Then
                Return
            End If
            Dim active As Control = form.ActiveControl
            ' Walks down through nested containers to the innermost focused control. If that
            ' control is already a usable input, the existing focus is kept.
            While TypeOf active Is ContainerControl
                Dim container = DirectCast(active, ContainerControl)
                If container.ActiveControl Is Nothing Then
                    Exit While
                End If
                active = container.ActiveControl
            End While
            If active IsNot Nothing AndAlso IsInput(active) AndAlso active.CanFocus Then
                Return
            End If
            Dim first As Control = FirstInput(form)
            If first IsNot Nothing Then
                first.Select()
            End If
        Catch ex As Exception
            Log_Error(form.Name, "FieldAssist.FocusFirstField", ex)
        End Try
    End Sub

    Private Shared Function FirstInput(ByVal parent As Control) As Control
        ' Tab order decides, and Top breaks ties between equal TabIndex values.
        Dim children = From c In parent.Controls.Cast(Of Control)() Order By c.TabIndex, c.Top
        For Each child In children
            ' A hidden or disabled child is skipped together with everything inside it.
            If Not child.Visible OrElse Not child.Enabled Then
                Continue For
            End If
            If IsInput(child) AndAlso child.CanFocus AndAlso Not IsReadOnly(child) Then
                Return child
            End If
            ' A grid's own child controls are not treated as form fields.
            If child.HasChildren AndAlso Not (TypeOf child Is DataGridView) Then
                Dim nested As Control = FirstInput(child)
                If nested IsNot Nothing Then
                    Return nested
                End If
            End If
        Next
        Return Nothing
    End Function

    Private Shared Function IsInput(ByVal c As Control) As Boolean
        Return TypeOf c Is TextBoxBase OrElse TypeOf c Is ComboBox OrElse TypeOf c Is NumericUpDown OrElse TypeOf c Is DateTimePicker OrElse TypeOf c Is ListBox
    End Function

    Private Shared Function IsReadOnly(ByVal c As Control) As Boolean
        Dim tb = TryCast(c, TextBoxBase)
        Return tb IsNot Nothing AndAlso tb.ReadOnly
    End Function

    ' ---------- bilingual mirrors ----------

    Private Shared Sub WireMirrors(ByVal form As Form)
        Dim boxes As List(Of TextBox) = AllOf(Of TextBox)(form)
        ' Boxes are grouped by name ignoring case, so repeated names do not make ToDictionary
        ' throw. The first box that AllOf found for a name wins.
        Dim byName As Dictionary(Of String, TextBox) = boxes.Where(Function(b) Not String.IsNullOrEmpty(b.Name)) _
            .GroupBy(Function(b) b.Name, StringComparer.OrdinalIgnoreCase) _
            .ToDictionary(Function(g) g.Key, Function(g) g.First(), StringComparer.OrdinalIgnoreCase)

        For Each ar As TextBox In boxes
            Dim enName As String = EnglishTwin(ar.Name)
            If enName Is Nothing Then
                Continue For
            End If
            Dim en As TextBox = Nothing
            If Not byName.TryGetValue(enName, en) OrElse ReferenceEquals(en, ar) Then
                Continue For
            End If
            ' Seeds the record with the starting Arabic text, so an English box that already
            ' equals it counts as following.
            SetMirror(ar, ar.Text)
            ' The English twin follows only while it is empty or still holds the last mirrored text.
            AddHandler ar.TextChanged, Sub()
                                           Dim read As String = String.Empty
                                           _mirrorFrom.TryGetValue(ar, read)
                                           ' For example, Arabic "abc" becomes "abcd" while
                                           ' English still reads "abc", so English becomes
                                           ' "abcd". If the user typed "Tea" into English,
                                           ' English is left alone.
                                           If en.Text.Length = 0 OrElse en.Text = read Then en.Text = ar.Text
                                           ' The record is updated even when English was not. A
                                           ' diverged English box only follows again once it is
                                           ' emptied or matches the current Arabic text.
                                           FieldAssist.SetMirror(ar, ar.Text)
                                       End Sub
        Next
    End Sub

    ' Remember the text a box last mirrored to its twin.
    Private Shared Sub SetMirror(ByVal box As TextBox, ByVal value As String)
        ' Add throws when the key already exists, so the old entry is removed first.
        _mirrorFrom.Remove(box)
        _mirrorFrom.Add(box, value)
    End Sub

    ' Name of the English twin of an Arabic-named box, or Nothing.
    Friend Shared Function EnglishTwin(ByVal name As String) As String
        If String.IsNullOrEmpty(name) Then
            Return Nothing
        End If
        ' Exact aliases first.
        Dim aliasPairs As String()() = {New String() {"Arabic", "English"}, New String() {"ArName", "EnName"}, New String() {"NameAr", "NameEn"}, New String() {"ADesc", "EDesc"}, New String() {"ArDesc", "EnDesc"}}
        ' Aliases are tried in order, matched anywhere in the name ignoring case, and only the
        ' first occurrence is replaced. For example, "Txt_ArName" maps to "Txt_EnName".
        For Each p In aliasPairs
            Dim i = name.IndexOf(p(0), StringComparison.OrdinalIgnoreCase)
            If i >= 0 Then
                Return name.Substring(0, i) & p(1) & name.Substring(i + p(0).Length)
            End If
        Next
        ' Fallback: an "Ar" after a lower-case letter or underscore, ending the word.
        Dim n = System.Text.RegularExpressions.Regex.Match(name, "(?<=[a-z_])Ar(?=$|[A-Z_0-9])")
        If n.Success Then
            Return name.Substring(0, n.Index) & "En" & name.Substring(n.Index + 2)
        End If
        Return Nothing
    End Function

    ' ---------- numeric fields get a numpad ----------

    Public Shared ReadOnly Property AutoNumPad As Boolean
        Get
            Return AppOptions.Flag(AppOptions.SettingAutoNumPad, True)
        End Get
    End Property

    Private Shared Sub WireNumeric(ByVal form As Form)
        For Each box As TextBox In AllOf(Of TextBox)(form)
            If Not IsNumericField(box) Then
                Continue For
            End If
            AddHandler box.MouseUp, Sub(s, e)
                                        If e.Button = MouseButtons.Left Then
                                            ShowPad(box)
                                        End If
                                    End Sub
            AddHandler box.Enter, Sub()
                                      ' Enter also fires on Tab. The pad opens only when a
                                      ' mouse button is down, and it is queued so the focus
                                      ' change finishes first.
                                      If Control.MouseButtons <> MouseButtons.None Then box.BeginInvoke(New MethodInvoker(Sub() ShowPad(box)))
                                  End Sub
        Next
    End Sub

    ' A box is numeric when its Tag is "numeric", or when its name looks numeric and
    ' not textual.  Multiline and password boxes never are.
    Friend Shared Function IsNumericField(ByVal box As TextBox) As Boolean
        ' A PasswordChar of Chr(0) means no masking character is set.
        If box Is Nothing OrElse box.Multiline OrElse box.UseSystemPasswordChar OrElse box.PasswordChar <> Chr(0) Then
            Return False
        End If
        ' A "numeric" Tag overrides every name rule.
        If TypeOf box.Tag Is String AndAlso String.Equals(CStr(box.Tag), "numeric", StringComparison.OrdinalIgnoreCase) Then
            Return True
        End If
        Dim name As String = box.Name
        If String.IsNullOrEmpty(name) Then
            Return False
        End If
        ' The text patterns win over the numeric ones. "Txt_TaxNumber" is text even though
        ' "tax" and "number" match, while "Txt_Price" and "Txt_ItemNo" are numeric.
        If NotNumericName.IsMatch(name) Then
            Return False
        End If
        Return NumericName.IsMatch(name)
    End Function

    ' Pop the project numpad next to a box.
    Public Shared Sub ShowPad(ByVal box As TextBox, Optional ByVal force As Boolean = False)
        ' One shared flag covers all forms, so a second trigger, such as MouseUp after Enter,
        ' cannot stack another pad while one is open.
        If _padOpen OrElse box Is Nothing OrElse box.IsDisposed OrElse box.ReadOnly OrElse Not box.Enabled Then
            Return
        End If
        ' AutoNumPad governs the automatic triggers, not explicit calls.
        If Not force AndAlso Not AutoNumPad Then
            Return
        End If
        _padOpen = True
        Try
            Using pad As New Frm_KeyPad()
                pad.StartPosition = FormStartPosition.Manual
                pad.Txt_Ok.Text = box.Text
                ' With Manual start position, Location is read as screen coordinates, and the
                ' pad's design Size is used before it is shown.
                pad.Location = PlaceNear(box, pad.Size)
                Dim parentForm = box.FindForm()
                Dim dr As DialogResult = If(parentForm IsNot Nothing, pad.ShowDialog(parentForm), pad.ShowDialog())

                ' Cancel, an empty result or an unchanged value leaves the box untouched, so
                ' TextChanged does not fire.
                If dr = DialogResult.OK AndAlso pad.Txt_Ok.Text.Length > 0 AndAlso box.Text <> pad.Txt_Ok.Text Then
                    box.Text = pad.Txt_Ok.Text
                End If
            End Using
            If box.CanFocus Then
                box.Focus()
            End If
            box.SelectAll()
        Catch ex As Exception
            Log_Error("FieldAssist", "ShowPad:" & box.Name, ex)
        Finally
            ' Cleared in Finally so an exception cannot lock the pad out for good.
            _padOpen = False
        End Try
    End Sub

    ' Place a popup right next to its box (below it, flipped above when there is no room),
    ' fully inside the screen's working area.  RightToLeft boxes align the popup to their right edge.
    Public Shared Function PlaceNear(ByVal anchor As Control, ByVal size As System.Drawing.Size) As System.Drawing.Point
        Dim r = anchor.RectangleToScreen(anchor.ClientRectangle)
        Dim wa = Screen.FromControl(anchor).WorkingArea
        ' Example: the box spans screen x 100–300 and y 500–525, and the pad is 240×300 with
        ' the working area ending at 768. Left-to-right gives x=100 and right-to-left gives
        ' x=60. The position below would be y=529, and 529+300 exceeds 768, so the pad flips
        ' to y=196.
        Dim x = If(anchor.RightToLeft = RightToLeft.Yes, r.Right - size.Width, r.Left)
        Dim y = r.Bottom + 4
        If y + size.Height > wa.Bottom Then
            y = r.Top - size.Height - 4
        End If
        ' Clamping keeps the pad on the working area even when flipping above runs past the
        ' top.
        x = Math.Max(wa.Left, Math.Min(x, wa.Right - size.Width))
        y = Math.Max(wa.Top, Math.Min(y, wa.Bottom - size.Height))
        Return New Point(x, y)
    End Function

    ' ---------- keep a small popup inside its host ----------
    ' Repositions the popup inside its host's visible area whenever it is shown, re-parented
    ' or the host resizes; a popup larger than its host moves to the form, centred.
    ' With an Ok button, Enter in any of the popup's boxes presses it.
    Public Shared Sub KeepInside(ByVal popup As Control, Optional ByVal okButton As Button = Nothing)
        If popup Is Nothing Then
            Return
        End If
        Dim reposition As EventHandler = Sub()
                                             Try
                                                 Dim host = popup.Parent
                                                 If host Is Nothing OrElse Not popup.Visible Then
                                                     Return
                                                 End If

                                                 Dim box = VisibleArea(host)
                                                 ' Moving to the form happens only when the host is
                                                 ' not already the form. The centred position is
                                                 ' still clamped below.
                                                 If box.Width < popup.Width OrElse box.Height < popup.Height Then
                                                     Dim frm = host.FindForm()
                                                     If frm IsNot Nothing AndAlso Not ReferenceEquals(host, frm) Then
                                                         ' Changing Parent raises ParentChanged, which hooks
                                                         ' the form's Resize. Location must then be
                                                         ' recomputed in the form's coordinates.
                                                         popup.Parent = frm
                                                         host = frm
                                                         box = VisibleArea(frm)
                                                         popup.Location = New Point(box.Left + (box.Width - popup.Width) \ 2, box.Top + (box.Height - popup.Height) \ 2)
                                                     End If
                                                 End If
                                                 ' When the popup is wider or taller than the area,
                                                 ' Max wins and the popup aligns to the area's left
                                                 ' or top edge.
                                                 Dim x = Math.Max(box.Left, Math.Min(popup.Left, box.Right - popup.Width))
                                                 Dim y = Math.Max(box.Top, Math.Min(popup.Top, box.Bottom - popup.Height))
                                                 ' Location is set only when it changes, to avoid
                                                 ' extra move and layout events.
                                                 If x <> popup.Left OrElse y <> popup.Top Then
                                                     popup.Location = New System.Drawing.Point(x, y)
                                                 End If
                                                 popup.BringToFront()
                                             Catch ex As Exception
                                                 Log_Error("FieldAssist", "KeepInside:" & popup.Name, ex)
                                             End Try
                                         End Sub
        If okButton IsNot Nothing Then
            For Each box As TextBox In AllOf(Of TextBox)(popup)
                AddHandler box.KeyDown, Sub(s, e)
                                            If e.KeyCode = Keys.Enter AndAlso popup.Visible AndAlso okButton.Enabled Then
                                                e.Handled = True
                                                ' SuppressKeyPress stops the Enter key from also
                                                ' reaching the box as a character.
                                                e.SuppressKeyPress = True
                                                okButton.PerformClick()
                                            End If
                                        End Sub
            Next
        End If
        ' A popup that is hidden is skipped by reposition, so only showing it has an effect.
        AddHandler popup.VisibleChanged, reposition
        AddHandler popup.ParentChanged, Sub()
                                            If popup.Parent IsNot Nothing Then
                                                AddHandler popup.Parent.Resize, reposition
                                            End If
                                        End Sub
        ' ParentChanged will not fire for a parent that is already set, so that parent's
        ' Resize is hooked here.
        If popup.Parent IsNot Nothing Then
            AddHandler popup.Parent.Resize, reposition
        End If
    End Sub

    ' The part of the host's client area that is visible through all its parents and on
    ' the screen's working area, in host client coordinates.
    Public Shared Function VisibleArea(ByVal host As Control) As System.Drawing.Rectangle
        ' Norm keeps Left≤Right and Top≤Bottom, so Intersect works whichever way the corners
        ' come back.
        Dim r = Norm(host.RectangleToScreen(host.ClientRectangle))
        Dim pc As Control = host.Parent
        While pc IsNot Nothing
            r.Intersect(Norm(pc.RectangleToScreen(pc.ClientRectangle)))
            pc = pc.Parent
        End While

        r.Intersect(Screen.FromControl(host).WorkingArea)
        ' With no visible overlap, the whole client area is used rather than an empty
        ' rectangle.
        If r.Width <= 0 OrElse r.Height <= 0 Then
            Return host.ClientRectangle
        End If
        Dim c = Norm(host.RectangleToClient(r))
        c.Intersect(host.ClientRectangle)
        Return If(c.Width <= 0 OrElse c.Height <= 0, host.ClientRectangle, c)
    End Function

    Private Shared Function Norm(ByVal r As System.Drawing.Rectangle) As System.Drawing.Rectangle
        Return System.Drawing.Rectangle.FromLTRB(Math.Min(r.Left, r.Right), Math.Min(r.Top, r.Bottom), Math.Max(r.Left, r.Right), Math.Max(r.Top, r.Bottom))
    End Function

    Private Shared Function AllOf(Of T As Control)(ByVal root As Control) As List(Of T)
        Dim found As New List(Of T)()
        Dim work As New Stack(Of Control)()
        ' An explicit stack avoids recursion. The root is included when it is a T, and
        ' children come out in reverse of their Controls order.
        work.Push(root)
        Do While work.Count > 0
            Dim c = work.Pop()
            Dim hit = TryCast(c, T)
            If hit IsNot Nothing Then
                found.Add(hit)
            End If
            For Each child As Control In c.Controls
                work.Push(child)
            Next
        Loop
        Return found
    End Function

End Class
