''' <summary>
''' A modal dialog that lets the user pick one supplier from a searchable list and returns its ID
''' and name. On Load it reads the supplier table once into _all. Each change to the search text
''' rebuilds the list from that cached table. Double-click, Enter in the list and the add button all
''' go through Confirm, which copies the selection into the public properties and closes with OK.
''' Cancel or Escape closes without changing them, so SelectedSupplierID stays -1 unless the result
''' is OK.
''' </summary>
Public Class Frm_SupplierPicker

    Public Property SelectedSupplierID As Integer = -1
    Public Property SelectedSupplierName As String = String.Empty

    Private ReadOnly _search As New TextBox()
    Private ReadOnly _list As New ListBox()
    ''' <summary>
    ''' Stays Nothing until LoadSuppliers succeeds, so ApplyFilter does nothing before loading or
    ''' after a failed load.
    ''' </summary>
    Private _all As DataTable = Nothing   ' {ID, SuppName}

    ''' <summary>
    ''' ToString returns Name, so the ListBox shows only the name while the ID travels with the
    ''' item.
    ''' </summary>
    Private Class SupplierItem
        Public ReadOnly ID As Integer
        Public ReadOnly Name As String

        Public Sub New(id As Integer, name As String)
            Me.ID = id
            Me.Name = name
        End Sub

        Public Overrides Function ToString() As String
            Return Name
        End Function
    End Class

    Public Sub New()

        FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(420, 460)
        BackColor = ModernTheme.Surface
        Text = UiText.T("اختيار مورّد")
        RightToLeft = If(PublicVariables.LanguageID = Languages.Arabic, Windows.Forms.RightToLeft.Yes, Windows.Forms.RightToLeft.No)
        RightToLeftLayout = (Me.RightToLeft = Windows.Forms.RightToLeft.Yes)

        Dim lblTitle As New Label() With {
            .Text = UiText.T("أي مورّد تريد إضافة عرضه؟"),
            .Font = ModernTheme.GetFont(12.0F, FontStyle.Bold),
            .ForeColor = ModernTheme.TextPrimary,
            .AutoSize = False, .Size = New Size(380, 28), .Location = New Point(20, 16)
        }

        _search.Font = ModernTheme.BodyFont
        _search.BorderStyle = BorderStyle.FixedSingle
        _search.Size = New Size(380, 28)
        _search.Location = New Point(20, 52)
        AddHandler _search.TextChanged, AddressOf ApplyFilter
        AddHandler _search.KeyDown,
            Sub(s, e)
                ' Down arrow moves focus from the search box into the list and selects the first
                ' row if none is selected, so the keyboard alone can reach Enter.
                If e.KeyCode = Keys.Down AndAlso _list.Items.Count > 0 Then
                    _list.Focus()
                    If _list.SelectedIndex < 0 Then SafeUI.SelectFirst(_list)
                End If
            End Sub
        ModernSkinCards.MakeSearchBox(_search, UiText.T("ابحث باسم المورّد…"))

        _list.Font = ModernTheme.BodyFont
        _list.BorderStyle = BorderStyle.FixedSingle
        _list.Size = New Size(380, 300)
        _list.Location = New Point(20, 90)
        _list.IntegralHeight = False
        AddHandler _list.DoubleClick, AddressOf Confirm
        AddHandler _list.KeyDown,
            Sub(s, e)
                If e.KeyCode = Keys.Enter Then Confirm()
            End Sub

        Dim btnOk As New Button() With {
            .Text = UiText.T("إضافة"),
            .Size = New Size(120, 40), .Location = New Point(20, 404),
            .FlatStyle = FlatStyle.Flat, .BackColor = ModernTheme.Accent,
            .ForeColor = Color.White, .Font = ModernTheme.GetFont(10.0F, FontStyle.Bold),
            .Cursor = Cursors.Hand
        }
        btnOk.FlatAppearance.BorderSize = 0
        AddHandler btnOk.Click, AddressOf Confirm

        Dim btnCancel As New Button() With {
            .Text = UiText.T("إلغاء"),
            .Size = New Size(110, 40), .Location = New Point(150, 404),
            .FlatStyle = FlatStyle.Flat, .BackColor = ModernTheme.Surface,
            .ForeColor = ModernTheme.TextSecondary, .DialogResult = DialogResult.Cancel
        }
        btnCancel.FlatAppearance.BorderColor = ModernTheme.BorderStrong

        Controls.AddRange(New Control() {lblTitle, _search, _list, btnOk, btnCancel})
        ' Escape triggers the cancel button, whose DialogResult closes the form with Cancel
        ' without calling Confirm.
        CancelButton = btnCancel

        ModernRtl.ApplyArabicLogic(Me)
        AddHandler Me.Load, AddressOf LoadSuppliers
    End Sub

    Private Sub LoadSuppliers()
        Try
            _all = SupplierCombo.Table()
            ApplyFilter()
            _search.Focus()
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "LoadSuppliers", ex)
            MessageBox.Show(UiText.T("تعذّر تحميل الموردين.") & vbCrLf & ex.Message,
                            UiText.T("خطأ"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub ApplyFilter()
        If _all Is Nothing Then Exit Sub
        ' Example: " acme " trims to "acme" and matches "ACME Trading" because the comparison
        ' ignores case. An empty query lists every row.
        Dim q = _search.Text.Trim()
        _list.Items.Clear()
        For Each r As DataRow In _all.Rows
            ' A DBNull name becomes an empty string. A non-empty query filters it out, while an
            ' empty query shows it as a blank entry.
            Dim name = If(IsDBNull(r("SuppName")), "", Convert.ToString(r("SuppName")))
            If q.Length > 0 AndAlso name.IndexOf(q, StringComparison.OrdinalIgnoreCase) < 0 Then Continue For
            _list.Items.Add(New SupplierItem(Convert.ToInt32(r("ID")), name))
        Next
        ' Preselecting the first match lets Enter or the add button confirm the top result with no
        ' extra click.
        If _list.Items.Count > 0 Then SafeUI.SelectFirst(_list)
    End Sub

    Private Sub Confirm()
        ' This is Nothing when no row is selected, for example when the filter matched nothing, so
        ' the user is warned and the dialog stays open.
        Dim sel = TryCast(_list.SelectedItem, SupplierItem)
        If sel Is Nothing Then
            Toast.Warn(Me, UiText.T("اختر مورّداً من القائمة."))
            Exit Sub
        End If
        ' The properties are filled before DialogResult is set, so the caller can read them as
        ' soon as ShowDialog returns OK.
        SelectedSupplierID = sel.ID
        SelectedSupplierName = sel.Name
        DialogResult = DialogResult.OK
        Close()
    End Sub

End Class
