''' <summary>
''' Collects a free-text note for an item and hands back the item's earlier text with the note
''' appended. The constructor sets the language, the button colours and an Arabic input language.
''' Load then rebuilds the whole layout at runtime and captures the caller's pre-filled Desc as
''' OldDesc. Each keystroke in Txt_Desc rebuilds txt_OldItem from OldDesc plus the note and then
''' refreshes the preview label. Save copies that combined text into Desc and closes with OK, while
''' Cancel and the close button leave Desc as it was.
''' </summary>
Public Class Frm_ItemDescriptions

    Public Sub New()
        ' The language is chosen and ChangeLayoutForm runs before InitializeComponent, so both
        ' take effect before the designer controls are built.
        If My.Settings.LanguagID = 1 Then
            PublicVariables.LanguageID = Languages.Arabic
        Else
            PublicVariables.LanguageID = Languages.English
        End If
        PublicFunctions.ChangeLayoutForm()
        InitializeComponent()
        ' Each colour setting is a string that is converted implicitly to the integer ARGB value
        ' Color.FromArgb takes.
        Btn_Save.BackColor = Color.FromArgb(My.Settings.Item("SystemColor").ToString)
        Btn_Save.ForeColor = Color.FromArgb(My.Settings.Item("TextColor").ToString)
        btn_Keyboard.BackColor = Color.FromArgb(My.Settings.Item("SystemColor").ToString)
        btn_Keyboard.ForeColor = Color.FromArgb(My.Settings.Item("TextColor").ToString)
        Dim ArabicKeyboard As InputLanguage = Nothing
        ' Picks the first installed input language whose culture is Arabic; if none is installed,
        ' the current input language stays unchanged.
        For Each lang As InputLanguage In InputLanguage.InstalledInputLanguages
            If lang.Culture.TwoLetterISOLanguageName = "ar" Then
                ' Arabic language found
                ArabicKeyboard = lang
                Exit For
            End If
        Next

        If ArabicKeyboard IsNot Nothing Then
            ' Set Arabic keyboard as current
            InputLanguage.CurrentInputLanguage = ArabicKeyboard
        End If
    End Sub

    Public Property IsClosed As Boolean = False
    Public Property IsClosed1 As Boolean = False
    ''' <summary>
    ''' Desc is read on open as the pre-filled text and written on Save with the combined text;
    ''' OldDesc is the fixed base that the typed note is appended to.
    ''' </summary>
    Public Property Desc As String = ""
    Public Property OldDesc As String = ""

    ''' <summary>
    ''' Created once per form; ApplyNoteDesign sizes, styles and places them.
    ''' </summary>
    Private ReadOnly _itemName As New Label
    Private ReadOnly _preview As New Label

    Private Sub Frm_ItemDescriptions_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Re-skin the note dialog, then let the user type the note
        ' directly (the field keeps keyboard focus).
        ApplyNoteDesign()
    End Sub

    Private Sub Btn_Save_Click(sender As Object, e As EventArgs) Handles Btn_Save.Click
        ' txt_OldItem is no longer on the form after ApplyNoteDesign clears the controls, but it
        ' still holds the combined text kept current by Txt_Desc_TextChanged; setting DialogResult
        ' closes the modal dialog.
        Desc = Me.txt_OldItem.Text
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub Btn_CloseSol_Click(sender As Object, e As EventArgs) Handles Btn_CloseSol.Click
        Me.Close()
    End Sub

    Private Sub Txt_Desc_TextChanged(sender As Object, e As EventArgs) Handles Txt_Desc.TextChanged
        ' Joins base and note with one space and trims both ends: OldDesc "Tea" and note "no
        ' sugar" give "Tea no sugar", and an empty note gives just "Tea".
        Me.txt_OldItem.Text = (OldDesc & " " & Txt_Desc.Text).Trim()
    End Sub

    Private Sub btn_Keyboard_Click(sender As Object, e As EventArgs) Handles btn_Keyboard.Click
        ' Hiding first and then showing restarts the on-screen keyboard, and the note field then
        ' takes focus so keys land there.
        Call PublicFunctions.Keyboard_Hide()
        PublicFunctions.Keyboard_Show()
        Txt_Desc.Select()
        Txt_Desc.Focus()
    End Sub

#Region "Modern Pastel redesign"
    ' Runtime redesign: a light dialog with the item name as a title band,
    ' a roomy note field that keeps keyboard focus, a live preview line
    ' and restyled buttons.
    Private Sub ApplyNoteDesign()
        Try
            Me.SuspendLayout()

            ' First open, seed the editable note box from whatever note the
            ' caller pre-filled, then capture the clean base text.
            If txt_OldItem.TextLength = 0 AndAlso Desc.Length > 0 Then
                txt_OldItem.Text = Desc
            End If
            ' OldDesc is captured once here and does not change while the user types.
            OldDesc = txt_OldItem.Text
            ' Clearing takes every designer control off the form; the ones needed are re-hosted
            ' below, and txt_OldItem stays off-screen as the holder of the combined text.
            Me.Controls.Clear()
            DialogParts.PrepareForm(Me, New Size(560, 372))

            ' Item name as a read-only title band.
            _itemName.Text = OldDesc
            _itemName.Dock = DockStyle.Top
            _itemName.Height = 44
            _itemName.AutoEllipsis = True
            _itemName.TextAlign = ContentAlignment.MiddleLeft
            _itemName.Padding = New Padding(10, 0, 10, 0)
            _itemName.Font = ModernTheme.GetFont(12.5F, FontStyle.Bold)
            _itemName.ForeColor = ModernTheme.Accent
            _itemName.BackColor = ModernTheme.AccentSoft

            ' Detach the note field and set its layout before it is hosted
            ' in the body panel.
            Txt_Desc.Parent = Nothing
            Txt_Desc.Dock = DockStyle.Fill
            Txt_Desc.Multiline = True
            ' With AcceptsReturn off, Enter in the multiline field triggers the AcceptButton, so
            ' it saves instead of adding a line.
            Txt_Desc.AcceptsReturn = False
            Txt_Desc.ScrollBars = ScrollBars.Vertical
            Txt_Desc.BorderStyle = BorderStyle.FixedSingle
            Txt_Desc.Font = ModernTheme.GetFont(12.5F, FontStyle.Regular)
            Txt_Desc.TabIndex = 0

            ' Live preview of how the note reads once appended to the item.
            _preview.Dock = DockStyle.Bottom
            _preview.Height = 28
            _preview.AutoEllipsis = True
            _preview.TextAlign = ContentAlignment.MiddleLeft
            _preview.Font = ModernTheme.CaptionFont
            _preview.ForeColor = ModernTheme.TextSecondary
            ' Added after the Handles-bound Txt_Desc_TextChanged, so it runs second and the
            ' preview reads txt_OldItem after that handler has updated it.
            AddHandler Txt_Desc.TextChanged, AddressOf NoteChanged
            ShowPreview()

            ' Caption above the note field.
            Dim _question As New Label
            _question.Text = UiText.T("الملاحظة")
            _question.Dock = DockStyle.Top
            _question.Height = 30
            _question.TextAlign = ContentAlignment.BottomLeft
            _question.Font = ModernTheme.GetFont(9.5F, FontStyle.Bold)
            _question.ForeColor = ModernTheme.TextSecondary

            Dim _body As New Panel With {
                .Dock = DockStyle.Fill,
                .BackColor = ModernTheme.Surface,
                .Padding = New Padding(18, 14, 18, 6)}
            ' Docked controls lay out from the last one added: _itemName takes the top edge,
            ' _question sits below it, _preview takes the bottom, and Txt_Desc fills what remains.
            _body.Controls.Add(Txt_Desc)
            _body.Controls.Add(_preview)
            _body.Controls.Add(_question)
            _body.Controls.Add(_itemName)

            ' Footer: Cancel | Save ........ (on-screen keyboard toggle).
            Dim _footer As New Panel With {
                .Dock = DockStyle.Bottom,
                .Height = 66,
                .BackColor = ModernTheme.Surface,
                .Padding = New Padding(18, 10, 18, 14)}

            Dim _btnCancel As New Button With {
                .Text = UiText.T("إلغاء"),
                .Dock = DockStyle.Left,
                .Width = 100,
                .DialogResult = DialogResult.Cancel,
                .TabIndex = 2}
            DialogParts.Secondary(_btnCancel)

            DialogParts.Confirm(Btn_Save)
            Btn_Save.Dock = DockStyle.Left
            Btn_Save.Width = 150
            Btn_Save.Text = UiText.T("حفظ الملاحظة")
            Btn_Save.Image = Nothing
            Btn_Save.TabIndex = 1

            DialogParts.Secondary(btn_Keyboard)
            btn_Keyboard.Dock = DockStyle.Right
            btn_Keyboard.Width = 56
            btn_Keyboard.Text = String.Empty
            btn_Keyboard.Image = LineIcons.Get_(LineIcons.Kind.Keyboard, 22, ModernTheme.TextPrimary)
            ' Keeps the keyboard button out of the tab order so Tab moves between the note field
            ' and the action buttons.
            btn_Keyboard.TabStop = False

            Dim _spacer As New Panel With {.Dock = DockStyle.Left, .Width = 8, .BackColor = ModernTheme.Surface}
            ' Because the last added docks first, Btn_Save ends up at the far left, followed by
            ' the spacer and then Cancel, with the keyboard button on the right.
            _footer.Controls.Add(btn_Keyboard)
            _footer.Controls.Add(_btnCancel)
            _footer.Controls.Add(_spacer)
            _footer.Controls.Add(Btn_Save)
            Me.AcceptButton = Btn_Save
            Me.CancelButton = _btnCancel

            Dim _header = DialogParts.Header(UiText.T("ملاحظة على الصنف"), Btn_CloseSol)
            Me.Controls.Add(_body)
            Me.Controls.Add(_footer)
            Me.Controls.Add(_header)

            Me.ResumeLayout(True)
            ' The field owns the focus once the form is shown so typing
            ' goes straight to the note.
            AddHandler Me.Shown, AddressOf FocusNote
        Catch ex As Exception
            ' Layout is resumed here too, so a failure part way through does not leave the form
            ' suspended, and the error is logged rather than shown.
            Me.ResumeLayout(True)
            Call PublicFunctions.Log_Error(Name, "ApplyNoteDesign", ex)
        End Try
    End Sub

    Private Sub ShowPreview()
        ' The preview appears only once a note has been typed, and shows the caption followed by
        ' the combined item text.
        Me._preview.Text = If(Txt_Desc.TextLength > 0,
                              UiText.T("سيظهر في السلّة: ") & txt_OldItem.Text,
                              String.Empty)
    End Sub

    Private Sub NoteChanged(sender As Object, e As EventArgs)
        Call ShowPreview()
    End Sub

    Private Sub FocusNote(sender As Object, e As EventArgs)
        Txt_Desc.Focus()
    End Sub
#End Region
End Class
