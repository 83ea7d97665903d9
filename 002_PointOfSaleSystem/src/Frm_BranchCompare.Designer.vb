Partial Class Frm_BranchCompare
    Inherits System.Windows.Forms.Form

    Private ReadOnly _period As New ComboBox() With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 130}
    Private ReadOnly _from As New DateTimePicker() With {.Format = DateTimePickerFormat.Custom, .CustomFormat = "yyyy-MM-dd", .Width = 120}
    Private ReadOnly _to As New DateTimePicker() With {.Format = DateTimePickerFormat.Custom, .CustomFormat = "yyyy-MM-dd", .Width = 120}
    Private ReadOnly _branchButton As New Button() With {.AutoSize = True, .MinimumSize = New Size(140, 30)}
    Private ReadOnly _show As New Button() With {.Text = UiText.T("عرض"), .Size = New Size(100, 30)}
    Private ReadOnly _status As New Label() With {.AutoSize = True}

    Private ReadOnly _top As New ModernChart() With {.Title = UiText.T("الفروع الأفضل مبيعاً"), .ValueFormat = "N0", .Dock = DockStyle.Fill}
    Private ReadOnly _trend As New ModernChart() With {.Title = UiText.T("اتجاه المبيعات"), .ValueFormat = "N0", .Dock = DockStyle.Fill}
    Private ReadOnly _items As New ModernChart() With {.Title = UiText.T("الأصناف الأكثر مبيعاً"), .ValueFormat = "N0", .Dock = DockStyle.Fill}
    Private ReadOnly _itemsBranch As New ComboBox() With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 200}
    Private ReadOnly _grid As New DataGridView()

End Class
