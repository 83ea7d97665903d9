Imports DA_POS

''' <summary>
''' A "search vouchers" tool-strip button: it opens a search window over receipt or payment vouchers
''' (DA_VoucherSearch) and hands the picked voucher number to the screen's loader.
''' </summary>
Public NotInheritable Class VoucherFinder

    ''' <summary>
    ''' The private constructor leaves the shared AddButton as the only way to use this class.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Appends the button to strip and returns it. Each click opens the search window, owned by the
    ''' strip's form, and passes the picked voucher number to load.
    ''' </summary>
    Public Shared Function AddButton(strip As ToolStrip, kind As DA_VoucherSearch.Kinds, load As Action(Of Integer)) As ToolStripButton
        Dim b As New ToolStripButton(UiText.T("بحث السندات")) With {
            .Image = LineIcons.Get_(LineIcons.Kind.SearchDetails, 20, ModernTheme.TextPrimary),
            .DisplayStyle = ToolStripItemDisplayStyle.ImageAndText}
        AddHandler b.Click, Sub()
                                Dim id = Pick(strip.FindForm(), kind)
                                ' Pick returns 0 when the window is closed without a choice, so
                                ' load runs only after a row was taken.
                                If id > 0 Then load(id)
                            End Sub
        strip.Items.Add(b)
        Return b
    End Function

    'Returns the chosen voucher number, or 0 when the window was closed without a choice.
    Private Shared Function Pick(owner As Form, kind As DA_VoucherSearch.Kinds) As Integer
        ' Using disposes the window and every control on it once ShowDialog returns.
        Using f As New Form()
            ' Both the title and the party label below switch on kind: Receipt gives the receipt
            ' texts, and any other kind gives the payment texts.
            f.Text = If(kind = DA_VoucherSearch.Kinds.Receipt, UiText.T("بحث سندات القبض"), UiText.T("بحث سندات الصرف"))
            f.RightToLeft = RightToLeft.Yes
            f.RightToLeftLayout = True
            f.StartPosition = FormStartPosition.CenterParent
            f.Size = New Size(980, 600)

            ' The default date range runs from one month ago to today.
            Dim fromD As New DateTimePicker() With {.Format = DateTimePickerFormat.Short, .Width = 120, .Value = Date.Today.AddMonths(-1)}
            Dim toD As New DateTimePicker() With {.Format = DateTimePickerFormat.Short, .Width = 120}
            Dim party As New TextBox() With {.Width = 180}
            Dim no As New TextBox() With {.Width = 80}
            Dim stmt As New TextBox() With {.Width = 160}
            Dim find As New Button() With {.Text = UiText.T("بحث"), .Width = 90}
            Dim ok As New Button() With {.Text = UiText.T("فتح"), .Width = 90}
            Dim top As New FlowLayoutPanel() With {.Dock = DockStyle.Top, .Height = 40, .Padding = New Padding(6)}
            For Each c As Control In New Control() {
                    New Label() With {.Text = UiText.T("من"), .AutoSize = True}, fromD,
                    New Label() With {.Text = UiText.T("إلى"), .AutoSize = True}, toD,
                    New Label() With {.Text = If(kind = DA_VoucherSearch.Kinds.Receipt, UiText.T("العميل"), UiText.T("المورد")), .AutoSize = True}, party,
                    New Label() With {.Text = UiText.T("رقم السند"), .AutoSize = True}, no,
                    New Label() With {.Text = UiText.T("البيان"), .AutoSize = True}, stmt, find, ok}
                top.Controls.Add(c)
            Next
            Dim grid As New DataGridView() With {
                .Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .RowHeadersVisible = False,
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .MultiSelect = False,
                .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
            ' The grid is added before the top panel so it docks last and fills only the space
            ' under the search bar.
            f.Controls.Add(grid)
            f.Controls.Add(top)

            ' Set by take and read after the dialog closes. It stays 0 unless a row was taken.
            Dim chosen As Integer = 0
            Dim search = Sub()
                             Try
                                 Dim c As New DA_VoucherSearch.Criteria With {
                                     .FromDate = fromD.Value.Date, .ToDate = toD.Value.Date,
                                     .PartyText = party.Text, .Statement = stmt.Text}
                                 Dim n As Integer
                                 ' A blank or non-numeric voucher number leaves VoucherNo at the
                                 ' Criteria default.
                                 If Integer.TryParse(no.Text.Trim(), n) Then c.VoucherNo = n
                                 grid.DataSource = DA_VoucherSearch.Search(kind, c)
                             Catch ex As Exception
                                 ' A failed search is only logged. The grid keeps its previous
                                 ' rows and the user gets no message.
                                 PublicFunctions.Log_Error("VoucherFinder", "Search", ex)
                             End Try
                         End Sub
            Dim take = Sub()
                           If grid.CurrentRow Is Nothing Then Return
                           ' Reads the VoucherNo column of the current row, so the search result
                           ' must contain a column by that name.
                           chosen = Convert.ToInt32(grid.CurrentRow.Cells("VoucherNo").Value)
                           ' Setting DialogResult on a modal form closes it, and ShowDialog then
                           ' returns OK.
                           f.DialogResult = DialogResult.OK
                       End Sub
            AddHandler find.Click, Sub() search()
            AddHandler ok.Click, Sub() take()
            ' RowIndex is -1 for the header row, so double-clicking a column header does nothing.
            AddHandler grid.CellDoubleClick, Sub(s, e) If e.RowIndex >= 0 Then take()
            ' The Enter key runs the search rather than opening a voucher.
            f.AcceptButton = find
            ' The first search runs once the window is shown, listing the last month's vouchers
            ' without a click.
            AddHandler f.Shown, Sub() search()
            ' Any close other than through take returns 0.
            If f.ShowDialog(owner) <> DialogResult.OK Then Return 0
            Return chosen
        End Using
    End Function

End Class
