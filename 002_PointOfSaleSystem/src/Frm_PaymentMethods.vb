Imports DA_POS

''' <summary>
''' Payment methods (Tbl_PaymentMethods through DA_PaymentMethods): the list on the left, the picked method's
''' fields on the right; a method is added or changed with Save and links to a postable GL account.
''' </summary>
Public Class Frm_PaymentMethods
    Inherits Frm_Design

    ''' <summary>
    ''' Payment methods are edited in a list-and-detail window. OnLoad binds the postable accounts
    ''' to the account combo, with a zero "no account" row first, and then calls Reload. Reload
    ''' fills the grid from DA_PaymentMethods.List. Each selection change runs ShowCurrent, which
    ''' copies the current row into the side fields and sets _id. Save sends the fields and _id to
    ''' DA_PaymentMethods.Save and then reloads, selecting the returned ID. The accounts must be
    ''' bound before Reload so that ShowCurrent can set SelectedValue.
    ''' </summary>
    Private ReadOnly _grid As New DataGridView()
    Private ReadOnly _nameAr As New TextBox()
    Private ReadOnly _nameEn As New TextBox()
    Private ReadOnly _icon As New ComboBox()
    Private ReadOnly _account As New ComboBox()
    Private ReadOnly _isCash As New CheckBox()
    Private ReadOnly _isActive As New CheckBox()
    Private ReadOnly _sort As New NumberBox()
    ''' <summary>
    ''' Zero means the fields hold a new method. ShowCurrent sets it from the selected row and
    ''' ClearFields resets it. SaveCurrent uses it to choose between the add and edit permission
    ''' checks and passes it to Save.
    ''' </summary>
    Private _id As Integer = 0

    Public Sub New()
        MyBase.New()
        Name = "Frm_PaymentMethods"
        Text = UiText.T("طرق الدفع")
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(900, 520)
        MinimumSize = New Size(760, 440)
        BackColor = ModernTheme.Canvas
        Font = ModernTheme.BodyFont
        RightToLeft = If(ModernRtl.IsArabic, RightToLeft.Yes, RightToLeft.No)
        RightToLeftLayout = ModernRtl.IsArabic

        _grid.Dock = DockStyle.Fill
        _grid.ReadOnly = True
        _grid.AllowUserToAddRows = False
        _grid.AllowUserToDeleteRows = False
        _grid.RowHeadersVisible = False
        _grid.MultiSelect = False
        _grid.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        _grid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        _grid.BackgroundColor = ModernTheme.Surface
        ' Replacing the grid's DataSource in Reload also raises SelectionChanged, so the fields
        ' follow whichever row becomes current.
        AddHandler _grid.SelectionChanged, Sub() ShowCurrent()

        _icon.DropDownStyle = ComboBoxStyle.DropDownList
        ' The empty first item means "no icon". ShowCurrent falls back to it when a stored name
        ' isn't one of the LineIcons.Kind names, and ClearFields selects it by index 0.
        _icon.Items.Add("")
        _icon.Items.AddRange([Enum].GetNames(GetType(LineIcons.Kind)))
        _account.DropDownStyle = ComboBoxStyle.DropDownList
        _isCash.Text = UiText.T("نقدي (يفتح الدرج ويحسب الباقي)")
        _isCash.AutoSize = True
        _isActive.Text = UiText.T("فعّالة")
        _isActive.AutoSize = True
        _sort.Maximum = 999

        Dim fields As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2, .Padding = New Padding(10)}
        fields.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 110))
        fields.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        AddField(fields, UiText.T("الاسم (عربي)"), _nameAr)
        AddField(fields, UiText.T("الاسم (إنجليزي)"), _nameEn)
        AddField(fields, UiText.T("الأيقونة"), _icon)
        AddField(fields, UiText.T("الحساب"), _account)
        AddField(fields, UiText.T("الترتيب"), _sort)
        AddField(fields, "", _isCash)
        AddField(fields, "", _isActive)

        Dim bar As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 46, .Padding = New Padding(8, 6, 8, 6)}
        Dim btnNew As New Button With {.Text = UiText.T("جديد"), .Size = New Size(100, 32)}
        Dim btnSave As New Button With {.Text = UiText.T("حفظ"), .Size = New Size(100, 32)}
        Dim btnClose As New Button With {.Text = UiText.T("إغلاق"), .Size = New Size(100, 32)}
        AddHandler btnNew.Click, Sub() ClearFields()
        AddHandler btnSave.Click, Sub() SaveCurrent()
        AddHandler btnClose.Click, Sub() Close()
        bar.Controls.AddRange({btnSave, btnNew, btnClose})

        Dim side As New Panel With {.Dock = DockStyle.Right, .Width = 360, .BackColor = ModernTheme.Surface}
        side.Controls.Add(fields)
        side.Controls.Add(bar)
        ' Sending lbl_Error to the back and the grid to the front makes the grid the last control
        ' docked, so its Fill takes only the space the right-docked side panel leaves.
        Controls.Add(_grid)
        Controls.Add(side)
        lbl_Error.SendToBack()
        _grid.BringToFront()
    End Sub

    ''' <summary>
    ''' Each call adds one 36-pixel row. In the two-column table the caption lands in column 0 and
    ''' the box in column 1.
    ''' </summary>
    Private Shared Sub AddField(host As TableLayoutPanel, caption As String, box As Control)
        box.Dock = DockStyle.Fill
        host.RowStyles.Add(New RowStyle(SizeType.Absolute, 36))
        host.Controls.Add(New Label With {.Text = caption, .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleLeft})
        host.Controls.Add(box)
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        Try
            Dim accounts = DA_PaymentMethods.PostableAccounts()
            Dim list As New DataTable()
            list.Columns.Add("AccountID", GetType(Integer))
            list.Columns.Add("Caption", GetType(String))
            ' AccountID 0 stands for "no account". SaveCurrent turns it into Nothing, and
            ' ShowCurrent lands on it when the stored account is missing or unparsable, because
            ' TryParse then leaves 0.
            list.Rows.Add(0, UiText.T("— بلا حساب —"))
            ' If the result lacks an AccountID column, only the placeholder row is offered.
            If accounts.Columns.Contains("AccountID") Then
                For Each r As DataRow In accounts.Rows
                    list.Rows.Add(Convert.ToInt32(r("AccountID")), Convert.ToString(r("Caption")))
                Next
            End If
            _account.ValueMember = "AccountID"
            _account.DisplayMember = "Caption"
            _account.DataSource = list
        Catch ex As Exception
            ' A failed account load is only logged; Reload still runs so the methods list appears.
            PublicFunctions.Log_Error(Name, "LoadAccounts", ex)
        End Try
        Reload(0)
    End Sub

    Private Sub Reload(selectId As Integer)
        Try
            Dim dt = DA_PaymentMethods.List(False)
            _grid.DataSource = dt
            For Each c As DataGridViewColumn In _grid.Columns
                ' Every other column is hidden, including ID, which stays in the bound data for
                ' reselection and for ShowCurrent.
                c.Visible = c.Name = "NameAr" OrElse c.Name = "NameEn" OrElse c.Name = "IsCash" OrElse c.Name = "IsActive"
            Next
            SetHeader("NameAr", UiText.T("الاسم (عربي)"))
            SetHeader("NameEn", UiText.T("الاسم (إنجليزي)"))
            SetHeader("IsCash", UiText.T("نقدي"))
            SetHeader("IsActive", UiText.T("فعّالة"))
            For Each row As DataGridViewRow In _grid.Rows
                ' For example, after saving a method that got ID 7, that row is selected and made
                ' current, which raises SelectionChanged and refills the fields from it.
                If Convert.ToInt32(row.Cells("ID").Value) = selectId Then row.Selected = True : _grid.CurrentCell = row.Cells("NameAr")
            Next
            ' On the initial load, with selectId 0, the first row that binding may have made
            ' current is cleared, so the form opens on a blank new entry.
            If selectId = 0 Then ClearFields()
        Catch ex As Exception
            PublicFunctions.Log_Error(Name, "Reload", ex)
            ShowStatus(UiText.T("تعذّرت قراءة طرق الدفع: ") & ex.Message, False)
        End Try
    End Sub

    Private Sub SetHeader(column As String, caption As String)
        If _grid.Columns.Contains(column) Then _grid.Columns(column).HeaderText = caption
    End Sub

    Private Sub ShowCurrent()
        If _grid.CurrentRow Is Nothing Then Return
        Dim r = DirectCast(_grid.CurrentRow.DataBoundItem, DataRowView).Row
        _id = Convert.ToInt32(r("ID"))
        _nameAr.Text = Field(r, "NameAr")
        _nameEn.Text = Field(r, "NameEn")
        Dim icon = Field(r, "Icon")
        _icon.SelectedItem = If(_icon.Items.Contains(icon), icon, "")
        Dim acc As Integer
        Integer.TryParse(Field(r, "AccountID"), acc)
        ' If the stored account isn't in the list, for example ID 42 that is no longer postable,
        ' SelectedValue leaves no selection. The next line then shows the placeholder, and saving
        ' would send no account.
        _account.SelectedValue = acc
        If _account.SelectedIndex < 0 AndAlso _account.Items.Count > 0 Then _account.SelectedIndex = 0
        ' Convert.ToString of a Boolean gives "True", which is what this compares against.
        _isCash.Checked = Field(r, "IsCash") = "True"
        ' When the data has no IsActive column, the method is treated as active.
        _isActive.Checked = Not r.Table.Columns.Contains("IsActive") OrElse Field(r, "IsActive") = "True"
        Dim sortOrder As Integer
        Integer.TryParse(Field(r, "SortOrder"), sortOrder)
        ' The value is clamped into the box's range, whose Maximum is 999, so a stored 1500 shows
        ' as 999.
        _sort.Value = Math.Max(_sort.Minimum, Math.Min(_sort.Maximum, sortOrder))
    End Sub

    Private Shared Function Field(r As DataRow, column As String) As String
        ' A missing column and DBNull both give "". Callers' TryParse then yields 0 and their
        ' "True" comparisons are False.
        If Not r.Table.Columns.Contains(column) OrElse IsDBNull(r(column)) Then Return ""
        Return Convert.ToString(r(column))
    End Function

    Private Sub ClearFields()
        _grid.ClearSelection()
        _id = 0
        _nameAr.Clear()
        _nameEn.Clear()
        _icon.SelectedIndex = 0
        If _account.Items.Count > 0 Then _account.SelectedIndex = 0
        _isCash.Checked = False
        _isActive.Checked = True
        _sort.Value = 0
        _nameAr.Focus()
    End Sub

    Private Sub SaveCurrent()
        ' A new record needs add permission and an existing one needs edit permission. Both checks
        ' are keyed by the Name set in the constructor.
        If Not If(_id = 0, AppPermissions.CanAdd(Name), AppPermissions.CanEdit(Name)) Then
            ShowStatus(UiText.T("لا تملك صلاحية الحفظ في هذه الشاشة."), False)
            Return
        End If
        ' Only the Arabic name is required; the English name may be empty.
        If _nameAr.Text.Trim().Length = 0 Then
            ShowStatus(UiText.T("أدخل اسم طريقة الدفع."), False)
            _nameAr.Focus()
            Return
        End If
        Try
            Dim acc As Integer? = Nothing
            ' The zero placeholder becomes Nothing, so no account link is saved.
            If _account.SelectedValue IsNot Nothing AndAlso Convert.ToInt32(_account.SelectedValue) > 0 Then acc = Convert.ToInt32(_account.SelectedValue)
            ' The ID that Save returns is handed to Reload so the saved row is reselected.
            Dim id = DA_PaymentMethods.Save(_id, _nameAr.Text, _nameEn.Text, Convert.ToString(_icon.SelectedItem), acc,
                                            _isCash.Checked, _isActive.Checked, CInt(_sort.Value))
            ShowStatus(UiText.T("تم الحفظ."), True)
            Reload(id)
        Catch ex As Exception
            PublicFunctions.Log_Error(Name, "SaveCurrent", ex)
            ShowStatus(UiText.T("تعذّر الحفظ: ") & ex.Message, False)
        End Try
    End Sub

    ''' <summary>
    ''' The inherited lbl_Error carries both outcomes, and only its colour tells success from
    ''' failure.
    ''' </summary>
    Private Sub ShowStatus(message As String, ok As Boolean)
        lbl_Error.ForeColor = If(ok, ModernTheme.Success, ModernTheme.Danger)
        lbl_Error.Text = message
    End Sub

End Class
