''' <summary>
''' Small modal panel: builds one editor per FilterField (choice, date, number, text),
''' and hands the chosen values back through Result (column -> value).
''' </summary>
Public Class Frm_FilterPanel

    ''' <summary>
    ''' Holds the applied filters, with case-insensitive column keys. OnApply fills it, and the
    ''' clear button empties it. A column that has no key is left unfiltered. Values are a choice
    ''' key, a Date with no time part, a Double, or trimmed text.
    ''' </summary>
    Public ReadOnly Property Result As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

    Private ReadOnly _fields As List(Of FilterField)
    ''' <summary>
    ''' Column to editor. If a column appears twice in the fields, the second editor replaces the
    ''' first here, so OnApply reads the later one for both entries.
    ''' </summary>
    Private ReadOnly _editors As New Dictionary(Of String, Control)(StringComparer.OrdinalIgnoreCase)

    ''' <summary>
    ''' current may be Nothing. Its entries only pre-fill editors and are never copied into Result.
    ''' </summary>
    Public Sub New(ByVal fields As List(Of FilterField), ByVal current As Dictionary(Of String, Object))
        _fields = fields
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        BackColor = ModernTheme.Surface
        Text = UiText.T("تصفية النتائج")
        ' Right-to-left layout is used only when the active language is Arabic. The mirrored
        ' layout follows it.
        RightToLeft = If(PointOfSale_System.PublicVariables.LanguageID = Languages.Arabic, System.Windows.Forms.RightToLeft.Yes, System.Windows.Forms.RightToLeft.No)
        RightToLeftLayout = (RightToLeft = System.Windows.Forms.RightToLeft.Yes)

        Dim host As New Panel With {.Dock = DockStyle.Fill, .AutoScroll = True,
                                    .Padding = New Padding(20, 16, 20, 8), .BackColor = ModernTheme.Surface}

        ' Each field takes 58 px: its label sits at y, and its 26 px editor sits at y + 20. With
        ' three fields, y ends at 8 + 3 × 58 = 182.
        Dim y As Integer = 8
        For Each f As FilterField In fields
            Dim lbl As New Label With {
                .Text = f.Caption, .Font = ModernTheme.CaptionFont, .ForeColor = ModernTheme.TextSecondary,
                .AutoSize = False, .Size = New Size(360, 18), .Location = New Point(0, y)}
            host.Controls.Add(lbl)

            Dim editor As Control = CreateEditor(f)
            editor.Size = New Size(360, 26)
            editor.Location = New Point(0, y + 20)
            editor.Font = ModernTheme.BodyFont
            host.Controls.Add(editor)
            _editors(f.Column) = editor

            ' Restore previously chosen values.
            If current IsNot Nothing AndAlso current.ContainsKey(f.Column) Then
                ApplyValue(f, editor, current(f.Column))
            End If
            y += 58
        Next

        ' The height is y + 90, kept between 200 and 560. Three fields give 272, and no fields
        ' give 200. From eight fields on, y + 90 passes 560, so the height stops at 560 and the
        ' auto-scrolling host scrolls the rest.
        ClientSize = New Size(420, Math.Min(560, Math.Max(200, y + 90)))

        Dim bar As New Panel With {.Dock = DockStyle.Bottom, .Height = 64, .BackColor = ModernTheme.SurfaceAlt}
        Dim btnApply As New Button With {
            .Text = UiText.T("تطبيق"), .Size = New Size(120, 38), .Location = New Point(20, 13),
            .FlatStyle = FlatStyle.Flat, .BackColor = ModernTheme.Accent, .ForeColor = Color.White,
            .Font = ModernTheme.GetFont(10, FontStyle.Bold), .Cursor = Cursors.Hand}
        btnApply.FlatAppearance.BorderSize = 0
        AddHandler btnApply.Click, AddressOf OnApply

        Dim btnClear As New Button With {
            .Text = UiText.T("مسح الفلاتر"), .Size = New Size(120, 38), .Location = New Point(150, 13),
            .FlatStyle = FlatStyle.Flat, .BackColor = ModernTheme.Surface, .ForeColor = ModernTheme.TextPrimary,
            .Font = ModernTheme.BodyFont}
        btnClear.FlatAppearance.BorderColor = ModernTheme.BorderStrong
        ' Clearing returns OK with an empty Result. A caller can therefore tell "remove all
        ' filters" (OK with no keys) apart from cancel.
        AddHandler btnClear.Click, Sub()
                                   Result.Clear()
                                   DialogResult = DialogResult.OK
                                   Close()
                               End Sub

        ' Cancel closes through the button's DialogResult, and Result is not touched.
        Dim btnCancel As New Button With {
            .Text = UiText.T("إلغاء"), .Size = New Size(100, 38), .Location = New Point(290, 13),
            .FlatStyle = FlatStyle.Flat, .BackColor = ModernTheme.Surface, .ForeColor = ModernTheme.TextSecondary,
            .DialogResult = DialogResult.Cancel}
        btnCancel.FlatAppearance.BorderColor = ModernTheme.Border

        bar.Controls.AddRange(New Control() {btnApply, btnClear, btnCancel})
        Controls.Add(host)
        Controls.Add(bar)
        ' Enter runs OnApply, and Escape cancels.
        AcceptButton = btnApply
        CancelButton = btnCancel
    End Sub

    Private Function CreateEditor(ByVal field As FilterField) As Control
        Select Case field.Kind
            Case FilterField.FieldKind.Choice
                Dim combo As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
                ' The "all" entry is always first and has a Nothing value. OnApply skips Nothing
                ' values, so choosing it means no filter. ApplyValue never selects it by match.
                combo.Items.Add(New ChoiceItem(Nothing, "— الكل —"))
                If field.Choices IsNot Nothing Then
                    For Each kv In field.Choices
                        combo.Items.Add(New ChoiceItem(kv.Key, kv.Value))
                    Next
                End If
                SafeUI.SelectFirst(combo)
                Return combo

            Case FilterField.FieldKind.Date
                ' The date editor is a panel holding controls named "chk" and "dtp". ApplyValue
                ' and OnApply look them up by those names, so renaming either one breaks both
                ' methods. The picker stays disabled until the box is checked.
                Dim host As New Panel
                Dim chk As New CheckBox With {
                    .Text = UiText.T("من تاريخ"), .AutoSize = False, .Size = New Size(90, 24),
                    .Location = New Point(0, 1), .Font = ModernTheme.CaptionFont, .Name = "chk"}
                Dim dtp As New DateTimePicker With {.Format = DateTimePickerFormat.Short,
                                                    .Size = New Size(260, 24), .Location = New Point(96, 0),
                                                    .Enabled = False, .Name = "dtp"}
                AddHandler chk.CheckedChanged, Sub() dtp.Enabled = chk.Checked
                host.Controls.AddRange(New Control() {chk, dtp})
                Return host

            Case FilterField.FieldKind.Number
                ' A number field is a plain TextBox. Its text is checked only in OnApply, through
                ' Double.TryParse.
                Return New TextBox With {.BorderStyle = BorderStyle.FixedSingle}

            Case Else
                Return New TextBox With {.BorderStyle = BorderStyle.FixedSingle}
        End Select
    End Function

    ''' <summary>
    ''' Pushes a stored value back into its editor. Any conversion or cast exception is swallowed,
    ''' and the editor keeps what was already set.
    ''' </summary>
    Private Sub ApplyValue(ByVal field As FilterField, ByVal editor As Control, ByVal value As Object)
        Try
            Select Case field.Kind
                Case FilterField.FieldKind.Choice
                    Dim combo = CType(editor, ComboBox)
                    For i As Integer = 0 To combo.Items.Count - 1
                        Dim item = CType(combo.Items(i), ChoiceItem)
                        ' Both sides are compared as strings. A stored 5 therefore matches a
                        ' choice key of "5" or 5. If nothing matches, the selection stays where
                        ' CreateEditor left it.
                        If item.Value IsNot Nothing AndAlso Convert.ToString(item.Value) = Convert.ToString(value) Then
                            combo.SelectedIndex = i
                            Exit For
                        End If
                    Next
                Case FilterField.FieldKind.Date
                    CType(editor.Controls("chk"), CheckBox).Checked = True
                    CType(editor.Controls("dtp"), DateTimePicker).Value = Convert.ToDateTime(value)
                Case Else
                    editor.Text = Convert.ToString(value)
            End Select
        Catch ex As Exception
            ' ignore bad value
        End Try
    End Sub

    Private Sub OnApply(ByVal sender As Object, ByVal e As EventArgs)
        ' Result is rebuilt from scratch, so filters that were cleared in the editors disappear.
        Result.Clear()
        For Each f In _fields
            If Not _editors.ContainsKey(f.Column) Then Continue For
            Dim editor As Control = _editors(f.Column)
            Select Case f.Kind
                Case FilterField.FieldKind.Choice
                    Dim combo = CType(editor, ComboBox)
                    Dim item = TryCast(combo.SelectedItem, ChoiceItem)
                    If item IsNot Nothing AndAlso item.Value IsNot Nothing Then
                        Result(f.Column) = item.Value
                    End If

                Case FilterField.FieldKind.Date
                    Dim chk = CType(editor.Controls("chk"), CheckBox)
                    If chk.Checked Then
                        Dim dtp = CType(editor.Controls("dtp"), DateTimePicker)
                        ' Only the date part is kept. A picker showing 14:30 on a given day yields
                        ' midnight of that day.
                        Result(f.Column) = dtp.Value.Date
                    End If

                Case FilterField.FieldKind.Number
                    Dim t = editor.Text.Trim()
                    Dim n As Double
                    ' Text that is empty or does not parse adds no filter. Parsing uses the
                    ' current culture, so "12.5" gives 12.5 only where '.' is the decimal
                    ' separator.
                    If Double.TryParse(t, n) Then Result(f.Column) = n

                Case Else
                    Dim t = editor.Text.Trim()
                    ' Text that is blank or only spaces adds no filter.
                    If t.Length > 0 Then Result(f.Column) = t
            End Select
        Next
        DialogResult = DialogResult.OK
        Close()
    End Sub

    ''' <summary>
    ''' Pairs a filter value with its display text. The combo box shows ToString, while OnApply
    ''' reads Value.
    ''' </summary>
    Private Class ChoiceItem
        Public ReadOnly Value As Object
        Private ReadOnly _text As String
        Public Sub New(ByVal value As Object, ByVal text As String)
            Me.Value = value
            Me._text = text
        End Sub
        Public Overrides Function ToString() As String
            Return _text
        End Function
    End Class
End Class
