Imports System.Runtime.CompilerServices

''' <summary>
''' Click and focus selection behaviour for every TextBoxBase under a control tree.
'''
''' A plain left click that ends with the whole text selected has that selection
''' put back to what it was before the click. A drag or a double/triple click keeps
''' the selection the user made. Entering a single-line box by keyboard selects
''' its whole text, so that one key replaces it.
'''
''' Attached via Attach(root) over the control tree. Controls added later are
''' hooked as they arrive.
''' </summary>
Public NotInheritable Class TextCaret

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Weak keys keep no control alive: a box's state goes away with the box, and a box is hooked
    ''' at most once.
    ''' </summary>
    Private Shared ReadOnly _boxes As New ConditionalWeakTable(Of TextBoxBase, State)()
    Private Shared ReadOnly _containers As New ConditionalWeakTable(Of Control, Object)()

    ''' <summary>Hook all TextBoxBase controls under root. Idempotent; safe on Nothing.</summary>
    Public Shared Sub Attach(ByVal root As Control)
        If root Is Nothing OrElse root.IsDisposed Then Return
        Try
            Walk(root)
        Catch ex As Exception
            PublicFunctions.Log_Error(root.Name, "TextCaret.Attach", ex)
        End Try
    End Sub

    Private Shared Sub Walk(ByVal parent As Control)
        ' Watch future dynamically-added children once per container, re-scan on add.
        Dim watched As Object = Nothing
        ' The marker means ControlAdded is subscribed once per container. Attach on the added
        ' control walks its whole subtree.
        If Not _containers.TryGetValue(parent, watched) Then
            _containers.Add(parent, True)
            AddHandler parent.ControlAdded, Sub(s, e) Attach(e.Control)
        End If

        Dim tb = TryCast(parent, TextBoxBase)
        If tb IsNot Nothing Then Hook(tb)

        For Each ch As Control In parent.Controls
            Walk(ch)
        Next
    End Sub

    Private Shared Sub Hook(ByVal tb As TextBoxBase)
        Dim st As State = Nothing
        ' A second Attach over the same tree, or a container re-scan, returns here and adds no
        ' duplicate handlers.
        If _boxes.TryGetValue(tb, st) Then Return
        st = New State()
        _boxes.Add(tb, st)

        ' A plain click can land with the whole text selected. In MouseUp that
        ' selection is put back to the one from before the click, unless the user
        ' dragged out a selection or double/triple-clicked.
        AddHandler tb.MouseDown, Sub(s, e)
                                     If e.Button <> MouseButtons.Left Then Return
                                     st.DownAt = e.Location
                                     ' Taken before the click moves the caret, so MouseUp can put
                                     ' this selection back.
                                     st.Caret = tb.SelectionStart
                                     st.Length = tb.SelectionLength
                                     st.Dragged = False
                                     st.Multi = (e.Clicks > 1)
                                     st.Pressed = True
                                 End Sub
        AddHandler tb.MouseMove, Sub(s, e)
                                     ' Movement of more than 3 pixels on either axis counts as a
                                     ' drag; 4 pixels right with 0 down already does.
                                     If st.Pressed AndAlso
                                        e.Button = MouseButtons.Left AndAlso
                                        (Math.Abs(e.X - st.DownAt.X) > 3 OrElse
                                         Math.Abs(e.Y - st.DownAt.Y) > 3) Then
                                         st.Dragged = True ' a real drag-selection
                                     End If
                                 End Sub
        AddHandler tb.MouseUp, Sub(s, e)
                                   If Not (st.Pressed AndAlso e.Button = MouseButtons.Left) Then Return
                                   ' Cleared here, so a MouseUp without a tracked left MouseDown
                                   ' is ignored.
                                   st.Pressed = False
                                   ' Selected text the user asked for (drag or double/
                                   ' triple click) is left alone.
                                   If st.Dragged OrElse st.Multi Then Return
                                   ' A plain click that left the entire text selected
                                   ' gets the selection from before the click back.
                                   If tb.TextLength > 0 AndAlso tb.SelectionLength = tb.TextLength AndAlso
                                      st.Length < tb.TextLength Then
                                       ' The old caret is clamped to the current text length in
                                       ' case the text got shorter.
                                       tb.Select(System.Math.Min(st.Caret, tb.TextLength), st.Length)
                                   End If
                               End Sub

        AddHandler tb.Enter, Sub(s, e)
                                 ' Select-all when tabbing/autofocusing into a single-line
                                 ' field, deferred, never on a mouse focus (MouseUp owns
                                 ' that case), nor in a grid's cell editor (the key that
                                 ' opened it is already typed there and would be replaced).
                                 If Control.MouseButtons <> MouseButtons.None OrElse tb.Multiline OrElse TypeOf tb Is IDataGridViewEditingControl Then Return
                                 SafeUI.Post(tb, Sub()
                                                     ' Checked again when the deferred call runs, because
                                                     ' focus may have left or a button may be down by
                                                     ' then.
                                                     If Not tb.Focused OrElse Control.MouseButtons <> MouseButtons.None Then Return
                                                     tb.SelectAll()
                                                 End Sub)
                             End Sub
    End Sub

    Private NotInheritable Class State
        Public DownAt As Point
        Public Caret As Integer
        Public Length As Integer
        Public Dragged As Boolean
        Public Multi As Boolean
        Public Pressed As Boolean
    End Class
End Class
