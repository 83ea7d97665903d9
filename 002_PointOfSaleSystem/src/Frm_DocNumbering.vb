''' <summary>
''' A settings form for document numbering. When shown, it loads the numbering settings and branches
''' and builds a grid of document kinds with editable prefix and start number. The user chooses
''' between one company-wide sequence and a counter per branch. Edits commit at once, so a preview
''' line shows the next number for the selected kind and branch, using next numbers cached per kind
''' and branch. Saving writes each kind's mode, start number and default prefix, and in per-branch
''' mode a derived prefix for every loaded branch, then lists branches whose start was raised past
''' existing numbers.
''' </summary>
Public Class Frm_DocNumbering

    ''' <summary>
    ''' Document kinds shown in the grid, with their names and the default prefixes
    ''' used when the database has not yet been upgraded.
    ''' </summary>
    Private Shared ReadOnly Kinds As String()() = {
        New String() {"Sale", "فواتير البيع", "INV-"},
        New String() {"Return", "مرتجع المبيعات", "RET-"},
        New String() {"Purchase", "فواتير المشتريات", "PUR-"},
        New String() {"PurchaseReturn", "مرتجع المشتريات", "PRT-"},
        New String() {"PurchaseOrder", "أوامر الشراء", "PO-"},
        New String() {"PurchaseRequest", "طلبات الشراء", "PR-"},
        New String() {"Rfq", "طلبات عروض الأسعار", "RFQ-"},
        New String() {"SupplierQuote", "عروض أسعار الموردين", "SQ-"},
        New String() {"GoodsReceipt", "استلام البضاعة", "GRN-"},
        New String() {"Receipt", "سندات القبض", "RCV-"},
        New String() {"Payment", "سندات الصرف", "PAY-"},
        New String() {"Expense", "المصاريف", "EXP-"},
        New String() {"Journal", "القيود (يدوية وآلية)", "JV-"},
        New String() {"StockCount", "الجرد", "CNT-"},
        New String() {"Transfer", "التحويلات بين المستودعات والفروع", "TRF-"}}

    ''' <summary>
    ''' Cached next numbers per (DocType, branch), so the branch lookup runs once
    ''' per document type instead of on every preview.
    ''' </summary>
    Private ReadOnly _nextNo As New Dictionary(Of String, Integer?)
    ''' <summary>
    ''' Set only while LoadAll runs; UpdatePreview returns early while it is true, so selection
    ''' events raised by rebinding the grid and branch combo do not query the database against
    ''' half-loaded data.
    ''' </summary>
    Private _loading As Boolean

    Public Sub New()
        Text = UiText.T("ترقيم المستندات")
        StartPosition = FormStartPosition.CenterParent
        Size = New Size(820, 620)
        MinimumSize = New Size(680, 520)
        BackColor = ModernTheme.Canvas
        Font = ModernTheme.BodyFont
        ' The layout is mirrored for every language except English.
        RightToLeft = If(LanguageID = Languages.English, RightToLeft.No, RightToLeft.Yes)
        RightToLeftLayout = Not LanguageID = Languages.English

        _unified.Text = UiText.T("ترقيم موحّد للشركة")
        _perBranch.Text = UiText.T("ترقيم مستقل لكل فرع")
        Dim modeBar As New FlowLayoutPanel() With {.Dock = DockStyle.Top, .Height = 40, .Padding = New Padding(12, 8, 12, 0), .BackColor = ModernTheme.Surface, .WrapContents = False}
        modeBar.Controls.AddRange(New Control() {_unified, _perBranch})
        ' Only _unified's CheckedChanged is wired, while ModeChanged reads _perBranch.Checked, so
        ' the handler relies on the two choices changing together.
        AddHandler _unified.CheckedChanged, AddressOf Handle_ModeChanged

        Dim previewBar As New FlowLayoutPanel() With {.Dock = DockStyle.Bottom, .Height = 40, .Padding = New Padding(12, 6, 12, 0), .BackColor = ModernTheme.Surface, .WrapContents = False}
        previewBar.Controls.Add(New Label() With {.Text = UiText.T("معاينة الرقم التالي في الفرع"), .AutoSize = True, .Margin = New Padding(0, 7, 8, 0)})
        previewBar.Controls.Add(_branch)
        previewBar.Controls.Add(_preview)
        AddHandler _branch.SelectedIndexChanged, AddressOf Handle_BranchChanged

        Dim btnSave As New Button() With {.Text = UiText.T("حفظ"), .AutoSize = True, .Height = 32, .Margin = New Padding(0, 0, 8, 0)}
        ModernLayout.Accent(btnSave)
        AddHandler btnSave.Click, AddressOf Handle_Save
        Dim save As New FlowLayoutPanel() With {.Dock = DockStyle.Bottom, .Height = 46, .Padding = New Padding(10, 7, 10, 0), .BackColor = ModernTheme.Surface}
        save.Controls.Add(btnSave)

        Dim heading As New Label() With {.Dock = DockStyle.Top, .Height = 40, .Padding = New Padding(60, 10, 60, 0), .Text = Text, .Font = ModernTheme.HeadingFont, .ForeColor = ModernTheme.TextPrimary, .BackColor = ModernTheme.Surface}

        ' Edit the starting number / prefix in place; commit right away so the
        ' preview follows the edit.
        AddHandler _types.CurrentCellChanged, AddressOf Handle_RowSelected
        AddHandler _types.CellValueChanged, AddressOf Handle_CellCommitted
        AddHandler _types.CurrentCellDirtyStateChanged, AddressOf Handle_DirtyChanged
        ' Setting ThrowException to False stops a bad cell value, such as text typed into the
        ' integer StartNo column, from throwing out of the grid.
        AddHandler _types.DataError, Sub(s, e) e.ThrowException = False
        AddHandler _types.CellFormatting, Sub(s, e)
                                              ' Only the displayed Prefix text is wrapped in
                                              ' left-to-right marks, so a value like INV- keeps
                                              ' its order inside the right-to-left grid; the bound
                                              ' value is not changed.
                                              If e.RowIndex >= 0 AndAlso _types.Columns(e.ColumnIndex).Name = "Prefix" AndAlso
                                                 e.Value IsNot Nothing AndAlso Not IsDBNull(e.Value) Then
                                                  e.Value = Ltr(Convert.ToString(e.Value))
                                                  e.FormattingApplied = True
                                              End If
                                          End Sub

        ' Docking is resolved from the last-added control inward, so heading ends up above modeBar
        ' at the top and save below previewBar at the bottom; keep this order when adding bars.
        Controls.Add(_types)
        Controls.Add(_help)
        Controls.Add(modeBar)
        Controls.Add(previewBar)
        Controls.Add(save)
        Controls.Add(heading)
        ScreenChrome.AddExitButton(Me, Nothing)
        ModernRtl.ApplyArabicLogic(Me)

        ' Loading waits for Shown, so data access and any error box happen once the form is on
        ' screen.
        AddHandler Shown, AddressOf Handle_FormShown
    End Sub

    Private Sub LoadAll()
        _loading = True
        Try
            ' Table 0 is read as one settings row per DocType and table 1 as the branch list with
            ' BranchID and BranchName.
            Dim ds = DA_POS.DA_MasterInvoice.NumberingSettings()
            Dim numbering = ds.Tables(0)
            ' Legacy databases (settings DB not upgraded) lack the DefaultPrefix
            ' column; fall back to the built-in prefix of each kind in that case.
            Dim hasPrefixCol = numbering.Columns.Contains("DefaultPrefix")

            ' A fresh table layers the saved numbering on top of the canonical
            ' Kinds seed in one pass.
            Dim table As New DataTable()
            table.Columns.Add("DocType", GetType(String))
            table.Columns.Add("Name", GetType(String))
            table.Columns.Add("Prefix", GetType(String))
            table.Columns.Add("StartNo", GetType(Integer))
            Dim perBranchOn As Boolean = False

            ' Only kinds that have a settings row appear, in the order of Kinds; settings rows
            ' whose DocType is not in Kinds are ignored.
            For Each seed In Kinds
                Dim kind = seed
                Dim row = numbering.Rows.Cast(Of DataRow)().FirstOrDefault(
                    Function(n) Convert.ToString(n("DocType")) = kind(0))
                If row Is Nothing Then Continue For
                ' One enabled per-branch kind is enough to show the whole form in per-branch mode.
                If Convert.ToBoolean(row("PerBranch")) AndAlso Convert.ToBoolean(row("Enabled")) Then
                    perBranchOn = True
                End If
                Dim defaultPrefix = If(hasPrefixCol AndAlso Not IsDBNull(row("DefaultPrefix")),
                                       Convert.ToString(row("DefaultPrefix")), kind(2))
                ' StartNo is clamped to at least 1, so a stored 0 or -5 shows as 1.
                table.Rows.Add(kind(0), UiText.T(kind(1)), defaultPrefix, Math.Max(1, Convert.ToInt32(row("StartNo"))))
            Next

            _types.DataSource = table
            Dim headers As New Dictionary(Of String, String) From {
                {"Name", "نوع المستند"}, {"Prefix", "البادئة"}, {"StartNo", "يبدأ من"}}
            ' Only Name, Prefix and StartNo are visible; DocType stays hidden as the row key, and
            ' only Name is read-only here.
            For Each col As DataGridViewColumn In _types.Columns
                col.Visible = headers.ContainsKey(col.Name)
                If col.Visible Then col.HeaderText = UiText.T(headers.Item(col.Name))
                col.ReadOnly = (col.Name = "Name")
            Next
            _types.Columns("Name").FillWeight = 200
            ' The preview is not drawn here because _loading is still true; ModeChanged after the
            ' Finally draws it for this row.
            If _types.Rows.Count > 0 Then _types.CurrentCell = _types.Rows(0).Cells("Prefix")

            ' Copy binds the combo to its own table, apart from the dataset returned by
            ' NumberingSettings.
            Dim branches = ds.Tables(1).Copy()
            _branch.DisplayMember = "BranchName"
            _branch.ValueMember = "BranchID"
            _branch.DataSource = branches
            If branches.Rows.Count > 0 Then
                ' Preselect the session's branch if it is among the loaded ones, else the first
                ' row; for example, session branch 3 with loaded branches 1 and 2 selects 1.
                Dim sessionBranch = DA_POS.DocScope.SessionBranch
                _branch.SelectedValue = If(branches.Rows.Cast(Of DataRow)().Any(
                    Function(r) Convert.ToInt32(r("BranchID")) = sessionBranch),
                    sessionBranch, Convert.ToInt32(branches.Rows(0)("BranchID")))
            End If

            _perBranch.Checked = perBranchOn
            _unified.Checked = Not perBranchOn
            ' Cleared so previews fetch next numbers again after a reload.
            _nextNo.Clear()
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Name, "LoadAll", ex)
            MessageBox.Show(Me, ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Finally
            _loading = False
        End Try
        ' Runs after the Finally resets _loading, so the help text, prefix lock and preview are
        ' refreshed even when loading failed.
        ModeChanged()
    End Sub

    ''' <summary>
    ''' Mode-dependent UI: the unified mode uses no prefix, so the prefix column
    ''' becomes read-only and the branch picker is disabled. Switching modes
    ''' writes nothing until the settings are saved.
    ''' </summary>
    Private Sub ModeChanged()
        Dim perBranch = _perBranch.Checked
        _help.Text = If(perBranch,
            UiText.T("كل فرع له عدّاده: يبدأ من «يبدأ من» أو بعد آخر رقم فيه، والبادئة يُضاف لها رقم الفرع") +
                " (" + Ltr("INV-BR2-") + "). " +
                UiText.T("أي فرع جديد يأخذها تلقائياً."),
            UiText.T("رقم واحد متسلسل لكل الفروع (رقم المستند نفسه)، بلا بادئة. تغيير الإعداد لا يغيّر الأرقام المحفوظة."))

        ' The Contains check covers a failed load, where the grid may have no columns yet.
        If _types.Columns.Contains("Prefix") Then _types.Columns("Prefix").ReadOnly = Not perBranch
        _branch.Enabled = perBranch
        UpdatePreview()
    End Sub

    Private Function CurrentType() As DataRow
        If _types.CurrentRow Is Nothing Then Return Nothing
        ' Yields Nothing when no row is current or the row is not bound to a DataRowView.
        Return TryCast(_types.CurrentRow.DataBoundItem, DataRowView)?.Row
    End Function

    Private Sub UpdatePreview()
        If _loading Then Exit Sub
        Try
            Dim row = CurrentType()
            If row Is Nothing Then
                _preview.Text = ""
            ElseIf Not _perBranch.Checked Then
                _preview.Text = Convert.ToString(row("Name")) + ": " +
                                UiText.T("رقم المستند التالي (موحّد للشركة)")
            Else
                Dim branchId = PublicFunctions.ToInt(_branch.SelectedValue, 0)
                ' Without a valid branch the preview keeps its previous text.
                If branchId <= 0 Then Exit Sub
                Dim docType = Convert.ToString(row("DocType"))
                Dim key = docType + "/" + CStr(branchId)
                Dim nextNo As Integer?
                ' On a cache miss, one NumberingBranches call fills entries for every branch of
                ' that DocType, so switching branches for the same type hits the cache; a null
                ' NextNo is cached as Nothing, and a branch absent from the result stays uncached
                ' and is fetched again next time.
                If Not _nextNo.TryGetValue(key, nextNo) Then
                    For Each r As DataRow In DA_POS.DA_MasterInvoice.NumberingBranches(docType).Rows
                        _nextNo(docType + "/" + Convert.ToString(r("BranchID"))) =
                            If(IsDBNull(r("NextNo")), CType(Nothing, Integer?), Convert.ToInt32(r("NextNo")))
                    Next
                    _nextNo.TryGetValue(key, nextNo)
                End If
                Dim start = If(IsDBNull(row("StartNo")), 1, Math.Max(1, Convert.ToInt32(row("StartNo"))))
                ' The preview shows the larger of start and next number: start 100 with NextNo 57
                ' gives 100, with NextNo 250 gives 250, and with no next number gives 100.
                Dim current = Math.Max(start, nextNo.GetValueOrDefault(start))
                _preview.Text = Convert.ToString(row("Name")) + ":  " +
                                Ltr(BranchPrefix(Strings.Left(Convert.ToString(row("Prefix")).Trim(), 6), branchId) + current.ToString())
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Name, "UpdatePreview", ex)
        End Try
    End Sub

    Private Shared Function Ltr(ByVal s As String) As String
        ' U+202A and U+202C embed the text left-to-right and then pop that direction, so Latin
        ' prefixes and digits read correctly inside right-to-left text.
        Return ChrW(&H202A) + s + ChrW(&H202C)
    End Function

    ''' <summary>
    ''' 'X-' becomes 'X-BR7-' in branch 7; an empty prefix stays empty and the
    ''' result is capped at 10 characters.
    ''' </summary>
    Private Shared Function BranchPrefix(ByVal typePrefix As String, ByVal branchId As Integer) As String
        Dim shared_ As String = If(typePrefix, "").Trim()
        If shared_ = "" Then Return ""
        ' Long inputs lose their tail to the cap: ABCDEF in branch 123 gives ABCDEFBR12, dropping
        ' the last digit and the dash.
        Return Strings.Left(shared_ + "BR" + CStr(branchId) + "-", 10)
    End Function

    Private Sub SaveAll()
        Try
            ' EndEdit pushes a pending grid edit into the bound table before its rows are read.
            _types.EndEdit()
            Dim perBranch = _perBranch.Checked
            Dim raisedNotes As New List(Of String)

            Dim table As DataTable = TryCast(_types.DataSource, DataTable)
            If table Is Nothing Then Exit Sub

            Dim branches = TryCast(_branch.DataSource, DataTable)

            For Each row As DataRow In table.Rows
                Dim docType = Convert.ToString(row("DocType"))
                Dim startNo = If(IsDBNull(row("StartNo")), 1, Math.Max(1, Convert.ToInt32(row("StartNo"))))
                ' Same 6-character cut as the preview, so the saved prefix matches what was shown.
                Dim defaultPrefix = Strings.Left(Convert.ToString(row("Prefix")).Trim(), 6)
                ' The returned table is read only in per-branch mode, for rows with StartRaised,
                ' BranchName and NextNo.
                Dim raised = DA_POS.DA_MasterInvoice.SaveNumbering(docType, perBranch, startNo, AppSession.UserID)
                ' The default prefix is saved in both modes, so an edit made earlier is kept if
                ' the mode is switched later.
                DA_POS.DA_MasterInvoice.SaveDefaultPrefix(docType, defaultPrefix)
                If perBranch Then
                    If branches IsNot Nothing Then
                        For Each b As DataRow In branches.Rows
                            Dim branchId = Convert.ToInt32(b("BranchID"))
                            ' Each branch in the combo's table gets its own derived prefix;
                            ' branches not loaded there are not written.
                            DA_POS.DA_MasterInvoice.SavePrefix(docType, branchId, BranchPrefix(defaultPrefix, branchId))
                        Next
                    End If
                    For Each r As DataRow In raised.Rows
                        ' Only branches flagged with StartRaised equal to 1 are reported, each
                        ' with the next number it will actually use.
                        If Convert.ToInt32(r("StartRaised")) = 1 Then
                            raisedNotes.Add(Convert.ToString(r("BranchName")) + " (" +
                                            Convert.ToString(row("Name")) + "): " + Convert.ToString(r("NextNo")))
                        End If
                    Next
                End If
            Next
            ' Cleared because saving can change the next numbers, so the preview fetches them
            ' again.
            _nextNo.Clear()
            UpdatePreview()
            Dim msg = UiText.T("حُفظ إعداد الترقيم.")
            If raisedNotes.Count > 0 Then
                msg += Environment.NewLine + Environment.NewLine +
                       UiText.T("رقم البداية أصغر من أرقام موجودة في هذه الفروع، فيبدأ كلٌّ منها بعد آخر رقم فيه:") +
                       Environment.NewLine + String.Join(Environment.NewLine, raisedNotes)
            End If
            MessageBox.Show(Me, msg, Text, MessageBoxButtons.OK,
                            If(raisedNotes.Count = 0, MessageBoxIcon.Information, MessageBoxIcon.Warning))
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Name, "SaveAll", ex)
            MessageBox.Show(Me, ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

#Region "Form Events"

    Private Sub Handle_ModeChanged(sender As Object, e As EventArgs)
        ModeChanged()
    End Sub

    Private Sub Handle_BranchChanged(sender As Object, e As EventArgs)
        UpdatePreview()
    End Sub

    Private Sub Handle_Save(sender As Object, e As EventArgs)
        SaveAll()
    End Sub

    Private Sub Handle_RowSelected(sender As Object, e As EventArgs)
        UpdatePreview()
    End Sub

    Private Sub Handle_CellCommitted(sender As Object, e As DataGridViewCellEventArgs)
        UpdatePreview()
    End Sub

    Private Sub Handle_DirtyChanged(sender As Object, e As EventArgs)
        ' Committing as soon as the cell turns dirty raises CellValueChanged without waiting for
        ' the user to leave the cell, which keeps the preview in step with the edit.
        If _types.IsCurrentCellDirty Then _types.CommitEdit(DataGridViewDataErrorContexts.Commit)
    End Sub

    Private Sub Handle_FormShown(sender As Object, e As EventArgs)
        LoadAll()
    End Sub

#End Region

End Class
