''' <summary>
''' Dialog for adding a new account (under a chosen parent) or editing an existing one.
''' Inheritable attributes (type, nature, currency, FS group) are filled from the parent
''' when adding — the point is to free the common case of leaves under deep parents.
''' The suggested code is always shown (selectable) so manual codes are possible.
''' "Save and add another" stays open and clears the operative fields for rapid
''' multi-account entry.
''' </summary>
Public Class AccountEditDialog
    Inherits Form

    ''' <summary>
    ''' NatureKeys and NatureNames are paired by index: the nature combo's SelectedIndex picks the
    ''' key that is loaded and saved, so both arrays must keep the same order and length. Index 0
    ''' ("T") is the fallback whenever a stored nature is DBNull or not found.
    ''' </summary>
    Private Shared ReadOnly NatureKeys() As String = {"T", "D", "C"}
    Private Shared ReadOnly NatureNames() As String = {"حسب النوع", "مدين", "دائن"}

    Private ReadOnly _da As New DA_POS.DA_Accounting
    ''' <summary>
    ''' The mode follows from which row is set: _edit set means edit (parent is then Nothing), only
    ''' _parent set means adding a child, and both Nothing means adding a root.
    ''' </summary>
    Private ReadOnly _parent As DataRow    ' null when adding a root
    Private ReadOnly _edit As DataRow      ' null when adding

    Private ReadOnly _nameAr As New TextBox
    Private ReadOnly _nameEn As New TextBox
    Private ReadOnly _code As New TextBox
    Private ReadOnly _type As New ComboBox
    Private ReadOnly _nature As New ComboBox
    Private ReadOnly _currency As New TextBox
    Private ReadOnly _fsGroup As New TextBox
    Private ReadOnly _isGroup As New CheckBox
    Private ReadOnly _active As New CheckBox
    Private ReadOnly _status As New Label
    Private ReadOnly _save As New Button
    Private ReadOnly _saveNew As New Button
    ''' <summary>
    ''' _autoCode holds the last suggested code. Save compares the code box against it to decide
    ''' whether a manual code was typed. It is empty when the suggestion failed.
    ''' </summary>
    Private _autoCode As String = ""
    ''' <summary>
    ''' The _init* fields snapshot the values inherited in Fill so that Save sends only what the
    ''' user changed. A type of -1 means nothing was selected, which is the root-add case.
    ''' Save-and-new does not retake the snapshot.
    ''' </summary>
    Private _initType As Integer = -1
    Private _initNature As Integer = 0
    Private _initCurrency As String = ""
    Private _initFs As String = ""

    ''' <summary>Number of accounts added while the dialog was open, exposed for the caller.</summary>
    Public Property AddedCount As Integer
    ''' <summary>ID of the last added account (single or batch), for re-selection.</summary>
    Public Property LastAccountId As Integer?

    Public Shared Function ForAdd(parent As DataRow, parentPath As String) As AccountEditDialog
        Return New AccountEditDialog(parent, Nothing, parentPath)
    End Function

    Public Shared Function ForEdit(row As DataRow, parentPath As String) As AccountEditDialog
        Return New AccountEditDialog(Nothing, row, parentPath)
    End Function

    Private Sub New(parent As DataRow, edit As DataRow, parentPath As String)
        _parent = parent
        _edit = edit
        ' The title picks one of three modes: edit, new root or new child.
        Text = If(edit IsNot Nothing, UiText.T("تعديل حساب"),
               If(parent Is Nothing, UiText.T("حساب رئيسي جديد"), UiText.T("حساب فرعي جديد")))
        StartPosition = FormStartPosition.CenterParent
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        KeyPreview = True
        ClientSize = New Size(540, 470)
        BackColor = ModernTheme.Canvas
        Font = ModernTheme.BodyFont
        ' Any language other than English switches the form to right-to-left and mirrors its
        ' layout as well.
        Dim rlf = PublicVariables.LanguageID <> Languages.English
        RightToLeft = If(rlf, Windows.Forms.RightToLeft.Yes, Windows.Forms.RightToLeft.No)
        RightToLeftLayout = rlf

        Dim grid As New TableLayoutPanel With {
            .Dock = DockStyle.Fill, .ColumnCount = 2, .Padding = New Padding(16, 12, 16, 0)}
        grid.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 150))
        grid.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))

        ' With no parentPath the label shows a top-level message, worded differently for a root
        ' add than for an edit; otherwise it shows the parent path.
        Dim context As New Label() With {
            .AutoSize = True, .MaximumSize = New Size(490, 0),
            .ForeColor = ModernTheme.TextSecondary, .Margin = New Padding(0, 0, 0, 10),
            .Text = If(parentPath Is Nothing,
                  If(edit Is Nothing AndAlso parent Is Nothing,
                     UiText.T("في المستوى الأعلى من الدليل"), UiText.T("في المستوى الأعلى")),
                  UiText.T("تحت: ") & parentPath)}
        grid.Controls.Add(context) : grid.SetColumnSpan(context, 2)

        For Each t In {_nameAr, _nameEn, _code, _currency, _fsGroup}
            t.Dock = DockStyle.Fill : t.Font = ModernTheme.BodyFont
        Next
        _nameAr.MaxLength = 200 : _nameEn.MaxLength = 200
        _code.MaxLength = 30 : _currency.MaxLength = 10
        _fsGroup.MaxLength = 60
        ' The English name, code and currency stay left-to-right even when the form is
        ' right-to-left.
        _nameEn.RightToLeft = Windows.Forms.RightToLeft.No
        _code.RightToLeft = Windows.Forms.RightToLeft.No
        _currency.RightToLeft = Windows.Forms.RightToLeft.No

        ' DropDownList blocks free text, so SelectedIndex is always -1 or a valid index. Save
        ' relies on this when it maps the index to a type byte (index + 1) and to a NatureKeys
        ' entry.
        _type.DropDownStyle = ComboBoxStyle.DropDownList
        ' TypeNames order must match AccType values starting at 1, because Fill subtracts 1 and
        ' Save adds 1.
        _type.Items.AddRange(AccountTreePanel.TypeNames)
        _type.Width = 180
        _nature.DropDownStyle = ComboBoxStyle.DropDownList
        _nature.Items.AddRange(NatureNames)
        _nature.Width = 180

        ' The financial-statement group offers two autocomplete suggestions, but any text is
        ' accepted.
        _fsGroup.AutoCompleteMode = AutoCompleteMode.SuggestAppend
        _fsGroup.AutoCompleteSource = AutoCompleteSource.CustomSource
        _fsGroup.AutoCompleteCustomSource.AddRange(
            {"الميزانية العمومية", "قائمة الدخل"})

        _isGroup.Text = UiText.T("حساب رئيسي (يحوي حسابات فرعية ولا يُرحَّل إليه)")
        _isGroup.AutoSize = True
        _active.Text = UiText.T("نشط") : _active.AutoSize = True : _active.Checked = True

        Row(grid, UiText.T("اسم الحساب *"), _nameAr)
        Row(grid, UiText.T("بالإنجليزية"), _nameEn)
        Row(grid, UiText.T("الرمز"), _code)
        ' The empty label fills the caption column so that the checkbox lands in the value column
        ' of the two-column grid. The same trick is used for _active below.
        grid.Controls.Add(New Label())
        grid.Controls.Add(_isGroup)

        Dim heading As New Label() With {.AutoSize = True, .Font = ModernTheme.BodyBoldFont,
                                          .Margin = New Padding(0, 12, 0, 2),
                                          .Text = If(edit Is Nothing AndAlso parent IsNot Nothing,
                                                     UiText.T("خصائص موروثة من الأب (غيّرها عند الحاجة)"),
                                                     UiText.T("الخصائص"))}
        grid.Controls.Add(heading) : grid.SetColumnSpan(heading, 2)
        Row(grid, UiText.T("النوع"), _type)
        Row(grid, UiText.T("الطبيعة"), _nature)
        Row(grid, UiText.T("العملة"), _currency)
        Row(grid, UiText.T("القوائم المالية"), _fsGroup)
        ' The active checkbox appears only in edit mode, because AddAccount takes no active flag.
        If edit IsNot Nothing Then grid.Controls.Add(New Label())
        If edit IsNot Nothing Then grid.Controls.Add(_active)

        _status.Dock = DockStyle.Bottom : _status.Height = 44
        _status.Padding = New Padding(16, 4, 16, 0)
        _status.ForeColor = ModernTheme.TextSecondary

        Dim buttons As New FlowLayoutPanel With {
            .Dock = DockStyle.Bottom, .Height = 52, .Padding = New Padding(14, 10, 14, 0),
            .BackColor = ModernTheme.Surface}
        _save.Text = If(edit Is Nothing, UiText.T("حفظ (Enter)"), UiText.T("حفظ"))
        _save.Size = New Size(120, 32)
        _save.FlatStyle = FlatStyle.Flat
        _save.BackColor = ModernTheme.Accent : _save.ForeColor = Color.White
        _save.FlatAppearance.BorderSize = 0
        _saveNew.Text = UiText.T("حفظ وإضافة آخر (Ctrl+Enter)")
        _saveNew.AutoSize = True : _saveNew.MinimumSize = New Size(200, 32)
        _saveNew.FlatStyle = FlatStyle.Flat
        ' Save-and-new exists only in add mode. ProcessCmdKey checks Visible, so Ctrl+Enter does
        ' nothing while editing.
        _saveNew.Visible = (edit Is Nothing)
        Dim close As New Button With {.Text = UiText.T("إغلاق (Esc)"),
                                      .Size = New Size(110, 32), .FlatStyle = FlatStyle.Flat,
                                      .DialogResult = DialogResult.Cancel}
        AddHandler _save.Click, Sub() Save(False)
        AddHandler _saveNew.Click, Sub() Save(True)
        buttons.Controls.AddRange({_save, _saveNew, close})
        ' Enter triggers Save(False) through AcceptButton, and Esc closes with Cancel through
        ' CancelButton.
        AcceptButton = _save
        CancelButton = close

        ' Docking is laid out starting from the last-added control. The buttons therefore take the
        ' bottom edge, the status label sits above them, and the grid fills what is left.
        Controls.Add(grid)
        Controls.Add(_status)
        Controls.Add(buttons)
        ' The tab order is assigned by array position. _active is listed even when it is not on
        ' the form.
        Dim order As Control() = {_nameAr, _nameEn, _code, _isGroup, _type, _nature, _currency, _fsGroup,
                                  _active, _save, _saveNew, close}
        For i = 0 To order.Length - 1 : order(i).TabIndex = i : Next

        ' Fill runs during construction. The cue texts and initial focus wait for Shown, once the
        ' window is on screen.
        Fill()
        AddHandler Shown, Sub()
                              AccountTreePanel.SetCue(_currency, UiText.T("فارغ = العملة الأساسية"))
                              AccountTreePanel.SetCue(_fsGroup, UiText.T("فارغ = حسب النوع"))
                              AccountTreePanel.SetCue(_nameEn, UiText.T("اختياري"))
                              _nameAr.Focus()
                          End Sub
    End Sub

    ''' <summary>
    ''' Each call adds a caption and then the control, one cell each, so rows fill the two-column
    ''' grid in call order.
    ''' </summary>
    Private Shared Sub Row(grid As TableLayoutPanel, caption As String, c As Control)
        grid.Controls.Add(New Label() With {.Text = caption, .AutoSize = True,
                                            .Margin = New Padding(0, 8, 0, 0),
                                            .ForeColor = ModernTheme.TextSecondary})
        c.Margin = New Padding(0, 4, 0, 2)
        grid.Controls.Add(c)
    End Sub

    ''' <summary>
    ''' Returns "" for a missing row or a DBNull value, so text boxes never receive null.
    ''' </summary>
    Private Shared Function Str(r As DataRow, col As String) As String
        If r Is Nothing OrElse IsDBNull(r(col)) Then Return ""
        Return Convert.ToString(r(col))
    End Function

    Private Sub Fill()
        If _edit IsNot Nothing Then
            _nameAr.Text = Str(_edit, "NameAr") : _nameEn.Text = Str(_edit, "NameEn")
            _code.Text = Str(_edit, "Code")
            ' A group account is stored as not postable, so the checkbox is the inverse of
            ' IsPostable.
            _isGroup.Checked = Not Convert.ToBoolean(_edit("IsPostable"))
            _active.Checked = Convert.ToBoolean(_edit("IsActive"))
            ' AccType starts at 1. For example, AccType 3 selects index 2, the third entry of
            ' TypeNames.
            _type.SelectedIndex = Convert.ToInt32(_edit("AccType")) - 1
            ' DBNull maps to "T". An unknown key gives IndexOf -1, which Math.Max clamps to 0. For
            ' example, "C" selects index 2.
            _nature.SelectedIndex = Math.Max(0, Array.IndexOf(NatureKeys, If(IsDBNull(_edit("Nature")), "T", Convert.ToString(_edit("Nature")))))
            _currency.Text = Str(_edit, "CurrencyCode")
            _fsGroup.Text = Str(_edit, "FsGroup")
        Else
            If _parent IsNot Nothing Then
                _type.SelectedIndex = Convert.ToInt32(_parent("AccType")) - 1
                _nature.SelectedIndex = Math.Max(0, Array.IndexOf(NatureKeys, If(IsDBNull(_parent("Nature")), "T", Convert.ToString(_parent("Nature")))))
                _currency.Text = Str(_parent, "CurrencyCode")
                _fsGroup.Text = Str(_parent, "FsGroup")
            Else
                ' A root add starts with no type selected, which forces a choice; Save rejects -1.
                _type.SelectedIndex = -1 : _nature.SelectedIndex = 0
            End If
            _initType = _type.SelectedIndex : _initNature = _nature.SelectedIndex
            _initCurrency = _currency.Text : _initFs = _fsGroup.Text
            ' A code is suggested only when adding; edit mode keeps the stored code.
            SuggestCode()
        End If
    End Sub

    ''' <summary>Shows the next code under the parent — editable, so any code can be typed.</summary>
    Private Sub SuggestCode()
        Try
            ' NextCode receives the parent ID, or Nothing for a root.
            _autoCode = _da.NextCode(If(_parent IsNot Nothing, New Integer?(Convert.ToInt32(_parent("AccountID"))), CType(Nothing, Integer?)))
            _code.Text = _autoCode
        Catch ex As Exception
            ' On failure both the code box and _autoCode become empty. An untouched empty box then
            ' matches _autoCode, and Save sends Nothing as the code.
            _autoCode = "" : _code.Text = "" : ShowError(ex.Message)
        End Try
    End Sub

    Private Sub ShowError(message As String)
        _status.ForeColor = ModernTheme.Danger : _status.Text = message
        System.Media.SystemSounds.Beep.Play()
    End Sub

    Private Sub ShowInfo(message As String)
        _status.ForeColor = ModernTheme.Success : _status.Text = message
    End Sub

    Private Sub Save(andNew As Boolean)
        ' Validation checks the name first and then the type. It focuses the offending control and
        ' returns without saving anything.
        If _nameAr.Text.Trim().Length = 0 Then
            ShowError(UiText.T("اكتب اسم الحساب.")) : _nameAr.Focus() : Return
        End If
        If _type.SelectedIndex < 0 Then
            ShowError(UiText.T("اختر نوع الحساب الرئيسي: أصول، خصوم، حقوق ملكية، إيرادات، مصروفات.")) : _type.Focus() : Return
        End If
        Try
            Cursor = Cursors.WaitCursor
            If _edit IsNot Nothing Then
                ' Edit sends every field in full, unlike add, which sends only overrides. The
                ' nature index is clamped to 0 as a guard.
                _da.UpdateAccount(Convert.ToInt32(_edit("AccountID")), _nameAr.Text, _nameEn.Text,
                                  _code.Text.Trim(), CByte(_type.SelectedIndex + 1),
                                  NatureKeys(Math.Max(0, _nature.SelectedIndex)), _currency.Text.Trim(),
                                  _fsGroup.Text.Trim(), _isGroup.Checked, _active.Checked, AppSession.UserID)
                DialogResult = DialogResult.OK : Close() : Return
            End If
            Dim pid = If(_parent IsNot Nothing, New Integer?(Convert.ToInt32(_parent("AccountID"))), CType(Nothing, Integer?))
            ' Only send overrides for what actually changed from the inheritance — the rest inherits.
            Dim typeOverride As Byte? = If(_parent IsNot Nothing AndAlso _type.SelectedIndex = _initType, CType(Nothing, Byte?), CByte(_type.SelectedIndex + 1))
            Dim natureOverride As String = If(_nature.SelectedIndex <> _initNature, NatureKeys(_nature.SelectedIndex), Nothing)
            Dim currencyOverride As String = If(_currency.Text.Trim() <> _initCurrency, _currency.Text.Trim(), Nothing)
            Dim fsOverride As String = If(_fsGroup.Text.Trim() <> _initFs, _fsGroup.Text.Trim(), Nothing)
            ' A code is sent only when it differs from the suggestion, so an untouched suggestion
            ' is left for the data layer to assign.
            Dim autoCodeValue As String = If(_code.Text.Trim() = _autoCode, Nothing, _code.Text.Trim())
            Dim created = _da.AddAccount(pid, _nameAr.Text, _nameEn.Text, autoCodeValue,
                                         _isGroup.Checked, typeOverride, natureOverride,
                                         currencyOverride, fsOverride, AppSession.UserID)
            AddedCount += 1
            LastAccountId = Convert.ToInt32(created("AccountID"))
            ' The message uses the code from the returned row, which can differ from the one
            ' shown.
            Dim saved = UiText.T("أُضيف «") & _nameAr.Text.Trim() & UiText.T("» برمز ") & Convert.ToString(created("Code")) & "."
            If andNew Then
                ' Only the name and group flag are cleared. Inherited fields keep their edited
                ' values, and because the snapshot is not retaken, anything changed earlier keeps
                ' being sent as an override. SuggestCode fetches a fresh code because the previous
                ' one is now used.
                _nameAr.Clear() : _nameEn.Clear() : _isGroup.Checked = False
                SuggestCode()
                ShowInfo(saved & UiText.T(" أدخل التالي."))
                _nameAr.Focus()
            Else
                DialogResult = DialogResult.OK : Close()
            End If
        Catch ex As Exception
            ' On any error the dialog stays open with its input intact so the user can correct it
            ' and retry.
            ShowError(ex.Message) : _nameAr.Focus()
        Finally
            ' Finally also runs on the edit path's Return, so the cursor is always restored.
            Cursor = Cursors.Default
        End Try
    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
        ' In a single-line If, both Save and Return are conditional. Returning True marks
        ' Ctrl+Enter handled before the focused control sees it.
        If keyData = (Keys.Control Or Keys.Enter) AndAlso _saveNew.Visible Then Save(True) : Return True
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function
End Class
