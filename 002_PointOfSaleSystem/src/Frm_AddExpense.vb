' Records expense entries (an expense kind from a combo, an amount, a date and a note) and shows
' saved entries in a tree grouped by date next to the input card. Load applies colors, moves the
' designer controls into a new layout, fills the kind combo, clears the fields and builds the
' tree. Selecting a tree node loads that record into the fields and sets _ID, and _ID decides
' whether Add, Edit or Delete does anything. Add inserts and posts an accounting entry, Edit
' updates and posts again, and Delete removes the record and reverses its posting. Each of these
' finishes with Clear, which sets _ID back to -1 and rebuilds the tree, while the shared Open
' method checks permissions, sizes the dialog and disposes it.
Imports SELNOLOR
Imports DA_POS

Public Class Frm_AddExpense

#Region "Properties and Variables"
    ''' <summary>
    ''' Key of the record loaded from the tree, or -1 when none is loaded; -1 makes Add insert and
    ''' makes Edit and Delete skip their work, and CrudBar gets a check of this value at load.
    ''' </summary>
    Dim _ID As Integer = -1

    ''' <summary>
    ''' Set on the first run of ApplyExpenseDesign so designer controls are moved to new parents
    ''' only once.
    ''' </summary>
    Dim _expenseDesigned As Boolean
#End Region

#Region "Constructor"
    Public Sub New()
        ' The language is chosen before ChangeLayoutForm and InitializeComponent run; a saved
        ' setting of 1 selects Arabic and any other value selects English.
        If My.Settings.LanguagID = 1 Then
            PublicVariables.LanguageID = Languages.Arabic
        Else
            PublicVariables.LanguageID = Languages.English
        End If

        ChangeLayoutForm()
        InitializeComponent()

    End Sub
#End Region

    Sub FillColor()
        ' Color.FromArgb takes an integer, so the setting text is converted implicitly as a packed
        ' ARGB number; text that is not numeric throws, and the Try in the Load handler catches
        ' it.
        Label16.BackColor = Color.FromArgb(My.Settings("SystemColor").ToString)
        Btn_addExpense.BackColor = Color.FromArgb(My.Settings("SystemColor").ToString)
        Btn_Search.BackColor = Color.FromArgb(My.Settings("SystemColor").ToString)
        Btn_CloseSol.BackColor = Color.FromArgb(My.Settings("SystemColor").ToString)

        Btn_CloseSol.ForeColor = Color.FromArgb(My.Settings("TextColor").ToString)
        Label16.ForeColor = Color.FromArgb(My.Settings("TextColor").ToString)
        Btn_addExpense.ForeColor = Color.FromArgb(My.Settings("TextColor").ToString)
        Btn_Search.ForeColor = Color.FromArgb(My.Settings("TextColor").ToString)
    End Sub

    Private Sub Frm_AddExpense_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' ApplyExpenseDesign runs after FillColor and sets Label16's colors again, so for the
            ' header the theme colors replace the colors from the settings.
            FillColor()
            ApplyExpenseDesign()
            FillExpenseGroup()
            Clear()
            ' The grey placeholder is set after Clear because Clear empties Txt_Search;
            ' Load_TV_Expense treats the placeholder text as an empty search.
            Txt_Search.ForeColor = Color.Gray
            Txt_Search.Text = UiText.T("ابحث هنا...")
            Load_TV_Expense()
            ExpandLatest()
        Catch ex As Exception
            Log_Error(Me.Text, "Frm_Customers_Load", ex)
        End Try
        ' شريط الأزرار (إضافة / تعديل / حذف)
        CrudBar.Attach(Me, ToolStrip1, Function() _ID <> -1, _
                       Cmb_ExpenseID, True, True)
    End Sub


    ''' <summary>
    ''' Shared entry point: one form instance per call, opened modally; the Finally block disposes
    ''' it on the success path, the refusal path and the error path.
    ''' </summary>
    Public Shared Sub Open(owner As Form)
        Dim F As New Frm_AddExpense
        Try
            Try
                ' نفس بوابة كل شاشة ثابتة ابقَ > النسخ والتشغيل > سماحية مؤقتة إن احتجت
                If Not AppPermissions.GuardOpen(F) Then
                    ' When GuardOpen refuses, the form is disposed here; the IsDisposed check in
                    ' Finally then stops a second Dispose.
                    F.Dispose() : Exit Sub
                End If
                ' Sizes against the working area of the owner's screen, or the primary screen when
                ' there is no owner.
                Dim wa As Rectangle = If(owner IsNot Nothing,
                                         Screen.FromControl(owner).WorkingArea,
                                         Screen.PrimaryScreen.WorkingArea)
                F.StartPosition = FormStartPosition.CenterParent
                ' Caps the size at 960x620 and keeps a 40-pixel margin inside the working area; a
                ' 1024x600 area gives 960x560.
                F.Size = New Size(Math.Min(960, wa.Width - 40), Math.Min(620, wa.Height - 40))
                ' Permissions are applied once before showing and once more on Shown, because the
                ' CrudBar buttons are built after this point.
                AppPermissions.Apply(F)
                ' طبّق صلاحية الشاشة كاملة (إضافة/تعديل/حذف) على أزرار CrudBar حالما تُبنى
                AddHandler F.Shown, Sub() AppPermissions.Apply(F)
                ScreenChrome.ShowDialogFit(F, owner)
            Catch ex As Exception
                ShowError("Frm_AddExpense", "Open", ex, UiText.T("إدخال المصاريف"))
            End Try
        Finally
            If Not F.IsDisposed Then F.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Binds the active expense kinds to the combo, with ID as the value and Expense as the text;
    ''' an empty table leaves any earlier binding in place.
    ''' </summary>
    Public Sub FillExpenseGroup()
        Dim Da As New DA_Expenses
        Try
            Dim dtExpense As DataTable = Da.GetExpenseIsActive()
            If dtExpense.Rows.Count > 0 Then
                Cmb_ExpenseID.ValueMember = "ID"
                Cmb_ExpenseID.DisplayMember = "Expense"
                Cmb_ExpenseID.DataSource = dtExpense
            End If
        Catch ex As Exception
            Log_Error(Me.Text, "FillExpenseGroup", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Inserts only when no record is loaded (_ID = -1); with a loaded record the click validates
    ''' and then does nothing.
    ''' </summary>
    Private Sub Btn_Add_Click(sender As Object, e As EventArgs) Handles Btn_Add.Click
        Dim Br As New BR_AddExpense
        Dim DA As New DA_AddExpense
        Try
            If Not IsValid() Then Exit Sub
            If _ID = -1 Then
                ' SelectedValue is the ID column bound in FillExpenseGroup; IsValid has already
                ' ensured an item is selected.
                Br.ExpenseID = Cmb_ExpenseID.SelectedValue
                ' The text is converted implicitly; IsValid has already checked that it parses as
                ' a positive decimal.
                Br.ExpenseValue = Txt_ExpenseValue.Text
                Br.DateExpense = Dtp_DateExpense.Value
                Br.Note = Txt_Note.Text
                ' Insert returns the new key, and the stamp, the posting and the display number
                ' all use that key.
                _ID = DA.Insert(Br)
                DocScope.Stamp("EXPENSE", _ID)
                ' ترحيل قيد المصروف (مدين المصروف / دائن الصندوق)
                AccountingPosting.Post("EXPENSE", _ID, 0)
                lbl_Error.ForeColor = Color.Green
                ' When DocDisplay returns an empty string, the message is only the save text, with
                ' no number suffix.
                Dim _expName As String = DA_MasterInvoice.DocDisplay("Expense", _ID)
                Dim _msg As String = ResManager.GetString("SaveDone") & If(_expName = "", "", " — " & UiText.T("رقم المصروف: ") & _expName)
                ' Clear sets _ID back to -1 and empties lbl_Error, so the message is built before
                ' this call and written to the label afterwards.
                Clear()

                lbl_Error.ForeColor = Color.Green
                lbl_Error.Text = _msg
                Toast.Success(Me, _msg)
                Txt_ExpenseValue.Focus()

            End If

        Catch ex As Exception
            ShowError(Me.Text, "Btn_Add_Click", ex, UiText.T("حفظ المصروف"))
        End Try
    End Sub

    ''' <summary>
    ''' Checks kind, then amount, and stops at the first failure after showing a modal message and
    ''' focusing the field; an exception is only logged and the method then returns True.
    ''' </summary>
    Public Function IsValid() As Boolean
        Try

            If Cmb_ExpenseID.SelectedIndex = -1 Then
                lbl_Error.Text = ResManager.GetString("PleaseEnterExpenseType")
                lbl_Error.ForeColor = Color.Red
                ErrorControls.SetError(Cmb_ExpenseID, ResManager.GetString("PleaseEnterExpenseType"))
                Dim frm As New Frm_Message(ResManager.GetString("PleaseEnterExpenseType"), ResManager.GetString("Save"), False, "", False)
                frm.ShowDialog()
                Cmb_ExpenseID.Focus()
                Return False
            End If

            Dim val As Decimal
            ' The text is trimmed and must parse as a decimal in the current culture and be above
            ' zero: "12.5" passes, "0" and "-3" fail on val <= 0, and "abc" or an empty field fail
            ' the parse.
            If Not (txt_ExpenseValue.Text.Trim() <> "" AndAlso
                Decimal.TryParse(txt_ExpenseValue.Text.Trim(), val)) OrElse
                val <= 0 Then

                lbl_Error.Text = ResManager.GetString("PleaseEnterExpenseValue")
                lbl_Error.ForeColor = Color.Red
                ErrorControls.SetError(txt_ExpenseValue, ResManager.GetString("PleaseEnterExpenseValue"))
                Dim frm As New Frm_Message(ResManager.GetString("PleaseEnterExpenseValue"), ResManager.GetString("Save"), False, "", False)
                frm.ShowDialog()
                txt_ExpenseValue.Focus()
                Return False
            End If

        Catch ex As Exception
            Log_Error(Me.Text, "IsValid", ex)
        End Try
        Return True
    End Function


    ''' <summary>
    ''' Acts only when a record is loaded; with _ID = -1 the click validates and then does nothing.
    ''' </summary>
    Private Sub Btn_Edit_Click(sender As Object, e As EventArgs) Handles Btn_Edit.Click
        Dim Br As New BR_AddExpense
        Dim DA As New DA_AddExpense
        Try
            If Not IsValid() Then Exit Sub
            If Not _ID = -1 Then
                Br.ID = _ID
                Br.ExpenseID = Cmb_ExpenseID.SelectedValue
                Br.ExpenseValue = Txt_ExpenseValue.Text
                Br.DateExpense = Dtp_DateExpense.Value
                Br.Note = Txt_Note.Text
                ' _ID takes whatever Update returns, but the posting below uses Br.ID, so it
                ' always refers to the key that was edited.
                _ID = DA.Update(Br)
                ' Posting the same source again after the update brings the accounting entry in
                ' line with the new amount, kind and date.
                AccountingPosting.Post("EXPENSE", Br.ID, 0)
                lbl_Error.ForeColor = Color.Green
                lbl_Error.Text = ResManager.GetString("EditDone")
                Dim frm As New Frm_Message(ResManager.GetString("EditDone"), ResManager.GetString("Edit"), False, "", False)
                frm.ShowDialog()
                Clear()
                Load_TV_Expense()
            End If
        Catch ex As Exception
            Log_Error(Me.Text, "Btn_Edit_Click", ex)
        End Try
    End Sub

    ''' <summary>
    ''' With a loaded record, the row is deleted and its accounting entry reversed under the same
    ''' source key; without one, a modal message asks for a selection.
    ''' </summary>
    Private Sub Btn_Delete_Click(sender As Object, e As EventArgs) Handles Btn_Delete.Click
        Dim Br As New BR_AddExpense
        Dim DA As New DA_AddExpense
        Try
            If Not _ID = -1 Then
                Br.ID = _ID
                DA.Delete(Br)
                AccountingPosting.ReverseSource("EXPENSE", Br.ID, 0)
                lbl_Error.ForeColor = Color.Green
                lbl_Error.Text = ResManager.GetString("DeleteDone")
                Dim frm As New Frm_Message(ResManager.GetString("DeleteDone"), ResManager.GetString("Delete"), False, "", False)
                frm.ShowDialog()
                Clear()
            Else
                lbl_Error.ForeColor = Color.Red
                lbl_Error.Text = ResManager.GetString("NoDataForDelete")
                ErrorControls.SetError(txt_ExpenseValue, ResManager.GetString("NoDataForDelete"))
                Dim frm As New Frm_Message(ResManager.GetString("NoDataForDelete"), ResManager.GetString("Delete"), False, "", False)
                frm.ShowDialog()
                Clear()
                Load_TV_Expense()
            End If
        Catch ex As Exception
            Log_Error(Me.Text, "Btn_Delete_Click", ex)
        End Try
    End Sub

    Private Sub Btn_Refresh_Click(sender As Object, e As EventArgs) Handles Btn_Refresh.Click
        Clear()
    End Sub

    ''' <summary>
    ''' Resets the form to new-entry mode: _ID -1, empty fields, today's date, focus on the amount,
    ''' then the tree is rebuilt unfiltered and its newest branch opened.
    ''' </summary>
    Public Sub Clear()
        _ID = -1
        txt_ExpenseValue.Text = ""
        Txt_Note.Text = ""
        lbl_Error.Text = ""
        Dtp_DateExpense.Value = Date.Now
        txt_ExpenseValue.Select()
        ErrorControls.Clear()
        Txt_Search.Text = ""
        Load_TV_Expense()
        ExpandLatest()
    End Sub


    ''' <summary>
    ''' Any change to the kind or the amount clears the status message left by the last action.
    ''' </summary>
    Private Sub Cmb_ExpenseID_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cmb_ExpenseID.SelectedIndexChanged
        lbl_Error.Text = ""
    End Sub

    Private Sub txt_ExpenseValue_TextChanged(sender As Object, e As EventArgs) Handles Txt_ExpenseValue.TextChanged
        lbl_Error.Text = ""
    End Sub

    ''' <summary>
    ''' Enter moves focus in a loop: kind, amount, date, note, then back to the kind, or through
    ''' Cmb_GetExpense and Cmb_UserID when Cb_IsActive is checked.
    ''' </summary>
    Private Sub Cmb_ExpenseID_KeyDown(sender As Object, e As KeyEventArgs) Handles Cmb_ExpenseID.KeyDown
        If e.KeyData = Keys.Enter Then txt_ExpenseValue.Focus()
    End Sub

    Private Sub txt_ExpenseValue_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_ExpenseValue.KeyDown
        If e.KeyData = Keys.Enter Then Dtp_DateExpense.Focus()
    End Sub

    Private Sub Dtp_DateExpense_KeyDown(sender As Object, e As KeyEventArgs) Handles Dtp_DateExpense.KeyDown
        If e.KeyData = Keys.Enter Then Txt_Note.Focus()
    End Sub

    Private Sub Txt_Note_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_Note.KeyDown
        If e.KeyData = Keys.Enter Then
            If Cb_IsActive.Checked Then
                Cmb_GetExpense.Focus()
            Else
                Cmb_ExpenseID.Focus()
            End If
        End If
    End Sub

    Private Sub Cmb_UserID_KeyDown(sender As Object, e As KeyEventArgs) Handles Cmb_UserID.KeyDown
        If e.KeyData = Keys.Enter Then Cmb_ExpenseID.Focus()
    End Sub

    Private Sub Cmb_GetExpense_KeyDown(sender As Object, e As KeyEventArgs) Handles Cmb_GetExpense.KeyDown
        If e.KeyData = Keys.Enter Then Cmb_UserID.Focus()
    End Sub

    ''' <summary>
    ''' Opens the expense-kind screen, then refills the combo so kinds added there can be chosen at
    ''' once.
    ''' </summary>
    Private Sub Btn_addExpense_Click(sender As Object, e As EventArgs) Handles btn_addExpense.Click
        Dim Frm As New Frm_Expense
        ScreenChrome.ShowSubScreen(Frm, Me)
        FillExpenseGroup()
    End Sub

    ''' <summary>
    ''' For a call with no arguments, VB picks this overload over the one with an optional
    ''' parameter; both then load with an empty filter.
    ''' </summary>
    Private Sub Load_TV_Expense()
        Load_TV_Expense("")
    End Sub

    ''' <summary>
    ''' Reads the record key from the selected node's Tag, fills the fields and sets _ID so Edit and
    ''' Delete act on this record.
    ''' </summary>
    Private Sub fillDataExpenses(ByVal TID As Integer)
        Dim BR As New BR_AddExpense
        Dim DA As New DA_AddExpense
        Dim dt As DataTable

        Dim expenseKindsDA As New DA_POS.DA_Expenses
        Dim expenseKind As New BR_Expenses
        Try

            BR.ID = CInt(TV_Expense.SelectedNode.Tag)
            dt = DA.GetExpenseByID(BR)
            ' A Tag of 0 or a key with no row sends the form back to new-entry mode; Or evaluates
            ' both sides either way.
            If dt.Rows.Count = 0 Or TV_Expense.SelectedNode.Tag = 0 Then
                Clear()
                Exit Sub
            End If
            ' ExpenseID is used only to look up the kind's name for the combo text below.
            expenseKind.ID = dt.Rows(0)("ExpenseID").ToString
            Me._ID = dt.Rows(0)("ID")
            Dim dtExpense As DataTable = expenseKindsDA.SelectByID(expenseKind)
            txt_ExpenseValue.Text = dt.Rows(0)("ExpenseValue").ToString
            Txt_Note.Text = dt.Rows(0)("Note").ToString
            Dtp_DateExpense.Value = dt.Rows(0)("DateExpense")

            ' The combo is matched by the kind name for the current language, so its Text is set
            ' to the matching name rather than SelectedValue to the key.
            If LanguageID = Languages.Arabic Then
                Cmb_ExpenseID.Text = dtExpense.Rows(0)("ArExpense").ToString
            Else
                Cmb_ExpenseID.Text = dtExpense.Rows(0)("EnExpense").ToString
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Only nodes for which MonthTree.SelectedId yields a value load a record; for other nodes the
    ''' fields stay as they are.
    ''' </summary>
    Private Sub TV_Expense_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles TV_Expense.AfterSelect
        Dim tag = MonthTree.SelectedId(e.Node)
        If tag.HasValue Then fillDataExpenses(tag.Value)
    End Sub

    Private Sub Btn_CloseSol_Click(sender As Object, e As EventArgs) Handles Btn_CloseSol.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Placeholder behavior: the grey prompt is removed on focus and put back on leaving when the
    ''' box holds only whitespace.
    ''' </summary>
    Private Sub Txt_Search_GotFocus(sender As Object, e As EventArgs) Handles Txt_Search.GotFocus
        If Txt_Search.Text = UiText.T("ابحث هنا...") Then
            Txt_Search.Text = ""
            Txt_Search.ForeColor = Color.Black
        End If
    End Sub

    Private Sub Txt_Search_LostFocus(sender As Object, e As EventArgs) Handles Txt_Search.LostFocus
        If String.IsNullOrWhiteSpace(Txt_Search.Text) Then
            Txt_Search.Text = UiText.T("ابحث هنا...")
            Txt_Search.ForeColor = Color.Gray
        End If
    End Sub

    ''' <summary>
    ''' Reads every expense row and filters in memory, then hands the kept rows to MonthTree to
    ''' group into year, month and day nodes.
    ''' </summary>
    Private Sub Load_TV_Expense(Optional searchText As String = "")
        Try
            Dim Da As New DA_AddExpense
            Dim dt As DataTable = Da.SelectAll()

            ' If(searchText, "") guards against Nothing before trimming and lowercasing.
            Dim st As String = (If(searchText, "")).Trim().ToLower()
            ' The placeholder counts as no search, both in its translated form and in its literal
            ' Arabic text.
            If st = UiText.T("ابحث هنا...").ToLower() OrElse st = "ابحث هنا..." Then st = ""

            ' ارفع السجلات إلى قائمة مستقلة عن التمثيل
            Dim records As New List(Of MonthTree.Item)()
            For Each row As DataRow In dt.Rows
                ' Rows without a date are left out, since the tree places each entry by its date.
                If IsDBNull(row("DateExpense")) Then Continue For
                Dim Adate As Date = row("DateExpense")
                Dim expense As String = Convert.ToString(row("Expense"))
                ' A null amount shows as zero; N3 uses the current culture, so 1234.5 becomes
                ' "1,234.500" in an English culture, and a search for "1234" then does not match
                ' it.
                Dim ExpensValue As String = Convert.ToDecimal(If(IsDBNull(row("ExpenseValue")), 0, row("ExpenseValue"))).ToString("N3")
                Dim Note As String = Convert.ToString(row("Note"))

                ' A row is kept when the text appears in the kind name, the note or the formatted
                ' amount; the first two are compared in lowercase.
                If st <> "" AndAlso
                   (Not expense.ToLower().Contains(st)) AndAlso
                   (Not Note.ToLower().Contains(st)) AndAlso
                   (Not ExpensValue.Contains(st)) Then
                    Continue For
                End If

                ' Each node text is the day, the kind and the amount, for example "<day> / Rent /
                ' 150.000".
                records.Add(New MonthTree.Item With {
                    .Id = Convert.ToInt32(row("ID")),
                    .At = Adate,
                    .Text = MonthTree.Day(Adate) & " / " & expense & " / " & ExpensValue
                })
            Next

            ' التجميع: سنة > شهر > يوم بالعربية والميلادي
            MonthTree.Fill(TV_Expense, UiText.T("المصـروفات"), records)
            ' While filtering, every branch is opened so the matches are visible, instead of only
            ' the newest month.
            If st <> "" Then TV_Expense.ExpandAll()

        Catch ex As Exception
            Log_Error(Me.Name, "Load_TV_Expense", ex)
        End Try
    End Sub

    ''' <summary>
    ''' The placeholder may be passed on here, but Load_TV_Expense turns it into an empty search.
    ''' </summary>
    Private Sub Btn_Search_Click(sender As Object, e As EventArgs) Handles Btn_Search.Click
        Dim q As String = Txt_Search.Text.Trim().ToLower()
        Load_TV_Expense(q)
    End Sub

    Private Sub Txt_Search_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_Search.KeyDown
        ' Enter in the search box runs the same search as the button.
        If e.KeyValue = Keys.Enter Then
            Btn_Search.PerformClick()
        End If
    End Sub


    ''' <summary>
    ''' Clicking the amount opens a keypad modally and then puts its ReturnVlue into the amount
    ''' field.
    ''' </summary>
    Private Sub Txt_ExpenseValue_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Txt_ExpenseValue.MouseClick
        Dim FrmKey As New Frm_KeyPad
        FrmKey.ShowDialog()
        Txt_ExpenseValue.Text = FrmKey.ReturnVlue
    End Sub

    ' ===================================================================
    '  إعادة التنسيق الحديث (لا تُمس ABC.Designer.vb ولا منطقك)
    ' ===================================================================
    Private Sub ApplyExpenseDesign()
        ' Runs once per form instance; later calls leave at once because of the flag.
        If _expenseDesigned Then Exit Sub
        _expenseDesigned = True
        Try
            ' Layout is suspended while many controls change parent and dock, then resumed once at
            ' the end.
            Me.SuspendLayout()
            ' Turning off automatic scaling keeps the fixed pixel sizes set below as they are.
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
            BackColor = ModernTheme.Canvas
            ModernTheme.EnableDoubleBuffer(Me)

            ' --- رأس نظيف بلا شريط بنفسجي ---
            Label16.BackColor = ModernTheme.Surface
            Label16.ForeColor = ModernTheme.TextPrimary
            Label16.Font = ModernTheme.GetFont(15.0!, FontStyle.Bold)
            Label16.Height = 52
            ' In a right-to-left layout the header text goes to the left edge, otherwise to the
            ' right edge.
            Label16.TextAlign = If(Label16.RightToLeft = RightToLeft.Yes,
                                   ContentAlignment.MiddleLeft, ContentAlignment.MiddleRight)
            Label16.Padding = New Padding(18, 0, 18, 0)

            ' --- القائمة يمين / البطاقة وسط يسار ---
            BuildExpenseList()
            BuildExpenseFields()

            ' ترقيع فوق اللمسات الكروت (بعد اكتمال العناصر)
            ModernSkinCards.MakeCard(GroupBox2, Nothing, 10)
            ModernSkinCards.MakeCard(GroupBox3, Nothing, 10)

            Me.ResumeLayout(True)
        Catch ex As Exception
            ' Layout is resumed in the Catch block as well, so an error part way through cannot
            ' leave the form suspended.
            Me.ResumeLayout(True)
            Log_Error(Me.Name, "ApplyExpenseDesign", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Moves the search bar and the tree into GroupBox2, docked as a 440-pixel column on the right;
    ''' Panel1 is hidden.
    ''' </summary>
    Private Sub BuildExpenseList()
        GroupBox2.Dock = DockStyle.Right
        GroupBox2.Width = 440
        GroupBox2.Text = String.Empty
        GroupBox2.BackColor = ModernTheme.Surface
        GroupBox2.ForeColor = ModernTheme.TextPrimary
        GroupBox2.Padding = New Padding(12, 10, 12, 12)
        If Panel1 IsNot Nothing Then Panel1.Visible = False

        Dim top As New Panel With {.Dock = DockStyle.Top, .Height = 44,
                                   .BackColor = ModernTheme.Surface, .Padding = New Padding(0, 2, 0, 8)}
        ' Clearing Parent detaches the designer control before it is added to the new panel.
        Txt_Search.Parent = Nothing
        Txt_Search.Dock = DockStyle.Fill
        Txt_Search.BorderStyle = BorderStyle.FixedSingle
        Txt_Search.Font = ModernTheme.GetFont(11.0!, FontStyle.Regular)
        top.Controls.Add(Txt_Search)
        DialogParts.Primary(Btn_Search)
        ' The button docks Left and the text box Fill, so the button takes 64 pixels and the text
        ' box takes the rest of the 44-pixel bar.
        Btn_Search.Dock = DockStyle.Left : Btn_Search.Width = 64
        Btn_Search.Text = UiText.T("بحث") : Btn_Search.Image = Nothing
        Btn_Search.Font = ModernTheme.GetFont(9.5!, FontStyle.Bold)
        top.Controls.Add(Btn_Search)

        ' القائمة: بلا إطار + صفوف أعلى + ألوان ثيم (لا أبيض)
        TV_Expense.Parent = Nothing
        TV_Expense.Dock = DockStyle.Fill
        TV_Expense.BorderStyle = BorderStyle.None
        TV_Expense.ItemHeight = 30
        TV_Expense.Font = ModernTheme.GetFont(10.5!, FontStyle.Regular)
        TV_Expense.BackColor = ModernTheme.Surface
        TV_Expense.ForeColor = ModernTheme.TextPrimary
        TV_Expense.HideSelection = False
        TV_Expense.FullRowSelect = True
        TV_Expense.ShowLines = False
        GroupBox2.Controls.Add(TV_Expense)
        GroupBox2.Controls.Add(top)
        ' BringToFront puts the Fill tree first in z-order, so the Top search bar docks first and
        ' the tree fills only the space left below it.
        TV_Expense.BringToFront()
    End Sub

    ''' <summary>
    ''' Builds the input card: column 0 is 60%, column 1 is a 20-pixel gap and column 2 is 40%; rows
    ''' are caption, input, a 14-pixel gap, caption, input and a 150-pixel row the note spans into.
    ''' </summary>
    Private Sub BuildExpenseFields()
        GroupBox3.Dock = DockStyle.Fill
        GroupBox3.Text = String.Empty
        GroupBox3.BackColor = ModernTheme.Canvas
        GroupBox3.Padding = New Padding(18, 16, 18, 16)

        ' The six rows total 300 pixels, and with 32 pixels of vertical padding that roughly fills
        ' the 330-pixel card height.
        Dim card As New TableLayoutPanel With {
            .Dock = DockStyle.Top, .Height = 330, .ColumnCount = 3, .RowCount = 6,
            .BackColor = ModernTheme.Surface,
            .Padding = New Padding(22, 14, 22, 18)}
        card.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 60))
        card.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 20))
        card.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 40))
        For Each rh As Integer In {26, 42, 14, 26, 42, 150}
            card.RowStyles.Add(New RowStyle(SizeType.Absolute, rh))
        Next

        ' (0,1) نوع المصروف + زر الإضافة جنبه
        Dim packT As New Panel With {.Dock = DockStyle.Fill, .Margin = New Padding(0),
                                     .BackColor = ModernTheme.Surface, .Padding = New Padding(0, 4, 0, 4)}
        Cmb_ExpenseID.Parent = Nothing
        Cmb_ExpenseID.Dock = DockStyle.Fill
        Cmb_ExpenseID.Font = ModernTheme.GetFont(11.0!, FontStyle.Regular)
        packT.Controls.Add(Cmb_ExpenseID)
        DialogParts.Secondary(Btn_addExpense)
        Btn_addExpense.Dock = DockStyle.Left : Btn_addExpense.Width = 42 : Btn_addExpense.TabStop = False
        packT.Controls.Add(Btn_addExpense)
        card.Controls.Add(DialogParts.Caption(Label2), 0, 0)
        card.Controls.Add(packT, 0, 1)

        ' (2,1) قيمة المصروف + زر آلة الحاسبة (إصلاح RTL الصادر سابقاً)
        card.Controls.Add(DialogParts.Caption(Label4), 2, 0)
        Dim packV As New Panel With {.Dock = DockStyle.Fill, .Margin = New Padding(0),
                                     .BackColor = ModernTheme.Surface, .Padding = New Padding(0, 3, 0, 3)}
        Txt_ExpenseValue.Parent = Nothing
        Txt_ExpenseValue.Dock = DockStyle.Fill
        Txt_ExpenseValue.BorderStyle = BorderStyle.FixedSingle : Txt_ExpenseValue.AutoSize = False
        Txt_ExpenseValue.TextAlign = HorizontalAlignment.Center
        Txt_ExpenseValue.Font = ModernTheme.GetFont(13.0!, FontStyle.Bold)
        packV.Controls.Add(Txt_ExpenseValue)
        Dim btnPad As New Button With {.Name = "btn_ValuePad", .Dock = DockStyle.Left,
                                       .Width = 44, .TabStop = False, .Cursor = Cursors.Hand,
                                       .Image = LineIcons.Get_(LineIcons.Kind.Calculator, 22, ModernTheme.TextPrimary)}
        DialogParts.Secondary(btnPad)
        ' The calculator button opens FieldAssist's pad for the amount field, separate from the
        ' keypad opened by a mouse click in the field.
        AddHandler btnPad.Click, Sub() FieldAssist.ShowPad(Txt_ExpenseValue, True)
        packV.Controls.Add(btnPad)
        card.Controls.Add(packV, 2, 1)

        ' (0,3) عبارة وملاحظات مقابلها
        card.Controls.Add(DialogParts.Caption(Label1), 0, 3)
        Txt_Note.Parent = Nothing
        Txt_Note.Dock = DockStyle.Fill : Txt_Note.Margin = New Padding(0, 4, 0, 0)
        Txt_Note.BorderStyle = BorderStyle.FixedSingle
        Txt_Note.Font = ModernTheme.GetFont(11.0!, FontStyle.Regular)
        card.Controls.Add(Txt_Note, 0, 4)
        ' Spanning two rows gives the note 42 + 150 = 192 pixels of height, while the date beside
        ' it keeps one 42-pixel row.
        card.SetRowSpan(Txt_Note, 2)

        ' (2,3) التاريخ
        card.Controls.Add(DialogParts.Caption(Label10), 2, 3)
        Dtp_DateExpense.Parent = Nothing
        Dtp_DateExpense.Dock = DockStyle.Fill
        Dtp_DateExpense.Margin = New Padding(0, 4, 0, 4)
        Dtp_DateExpense.Font = ModernTheme.GetFont(11.0!, FontStyle.Regular)
        card.Controls.Add(Dtp_DateExpense, 2, 4)

        ' خصائص الصفوف (ارتفاع موحد + بادئ منطق)
        ModernLayout.StandardHeight(Cmb_ExpenseID)
        ModernLayout.StandardHeight(Dtp_DateExpense)
        ' توحيد كف الزر مع السيركل 42 (بلا فجوة بينه وبين البكسات الأربعة)
        Btn_addExpense.Width = 44

        ' The toolbar restyling is added to Shown and delayed further with BeginInvoke, so it runs
        ' after the Shown handlers that are already queued.
        If ToolStrip1 IsNot Nothing Then
            AddHandler Shown, Sub()
                BeginInvoke(CType(Sub()
                                      ' توحيد خط شريط الأزرار + تمديد الأزرار لتملأ العرض + تسمية كاملة دائماً
                                      ToolStrip1.Font = ModernTheme.GetFont(10.5!, FontStyle.Bold)
                                      For Each it As ToolStripItem In ToolStrip1.Items
                                          If TypeOf it Is ToolStripButton Then
                                              ' Each button gets at least 110 pixels, or its
                                              ' preferred width plus 16: a preferred 70 gives 110,
                                              ' a preferred 120 gives 136, and the height is
                                              ' always 44.
                                              Dim w As Integer = Math.Max(110, it.GetPreferredSize(Size.Empty).Width + 16)
                                              it.AutoSize = False
                                              it.Size = New Size(w, 44)
                                          End If
                                      Next
                                      ' Mono places the items again only on a layout, so without
                                      ' it the wider buttons kept their old places and overlapped.
                                      ToolStrip1.PerformLayout()
                                  End Sub, MethodInvoker))
            End Sub
        End If

        ' Tab order inside the card: the kind panel first, then the amount panel and its text box,
        ' then the date, then the note.
        packT.TabIndex = 0 : packV.TabIndex = 1 : Txt_ExpenseValue.TabIndex = 1
        Dtp_DateExpense.TabIndex = 2 : Txt_Note.TabIndex = 3

        GroupBox3.Controls.Add(card)
        card.BringToFront()
        ' Bringing the toolbar to the front keeps it on top of the card in z-order, so the card
        ' does not cover it.
        If ToolStrip1 IsNot Nothing Then ToolStrip1.BringToFront()
    End Sub

    ' افتح فرع العام > السنة > الشهر (يتطابق مع العنوان)
    Private Sub ExpandLatest()
        ' Opens the root node, then takes the last child at each of the next two levels and opens
        ' it, stopping early when a level has no children; with three year nodes it opens the
        ' third one and then that year's final month node.
        If TV_Expense.Nodes.Count = 0 Then Exit Sub
        Dim n As TreeNode = TV_Expense.Nodes(0)   ' العام
        n.Expand()
        For i As Integer = 1 To 2                 ' انزل للسنة ثم الشهر
            If n.Nodes.Count = 0 Then Exit Sub
            n = n.Nodes(n.Nodes.Count - 1)
            n.Expand()
        Next
    End Sub
End Class
