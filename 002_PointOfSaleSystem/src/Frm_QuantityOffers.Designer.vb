Partial Class Frm_QuantityOffers
    Inherits System.Windows.Forms.Form

    ' Left: saved offers. Right: the offer fields, the picked items, the tier
    ' grid, and a save bar with the live preview.
    Private ReadOnly _list As New DataGridView()
    Private ReadOnly _tiers As New DataGridView()
    Private ReadOnly _name As New TextBox()
    Private ReadOnly _target As New ComboBox()
    Private ReadOnly _item As New LookupBox()      ' adds one item per pick, then clears for the next
    Private ReadOnly _group As New ComboBox()      ' item group (shown when target = group)
    Private ReadOnly _from As New DateTimePicker()
    Private ReadOnly _to As New DateTimePicker()
    Private ReadOnly _branch As New ComboBox()
    Private ReadOnly _store As New ComboBox()
    Private ReadOnly _priority As New NumberBox()
    Private ReadOnly _scope As New ComboBox()
    Private ReadOnly _active As New CheckBox()
    Private ReadOnly _preview As New Label()
    ' حساب الكمية: how quantity sums toward the tiers (per item vs across the
    ' whole offer), and where the free pieces come from. _qtyHint sums the
    ' choices up in plain words.
    Private ReadOnly _qtyMode As New ComboBox()
    Private ReadOnly _freeFrom As New ComboBox()
    Private ReadOnly _qtyHint As New Label()
    ' The chosen items for the offer, as a picked list. _itemCodes runs in
    ' parallel with the _items control's rows.
    Private ReadOnly _items As New ListBox()
    ' Holds the item-picking strip and the picked list.
    Private _itemsPanel As Panel
    ' Tells the operator where the target choice puts the items.
    Private ReadOnly _targetNote As New Label()

End Class
