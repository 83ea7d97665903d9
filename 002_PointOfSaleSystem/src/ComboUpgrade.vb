Imports System.Runtime.CompilerServices

''' <summary>
''' ComboUpgrade: upgrades applied per form via Apply(formRoot). It never changes
''' what you can select, never touches the data source, never removes items.
''' <para/>
''' (1) WIDER pickers. Any combo bound to a DataTable or DataView with a
''' DisplayMember widens its dropdown to fit its longest row, up to a limit.
''' <para/>
''' (2) SEARCHABLE dropdowns. A drop-down-list combo with many rows and a
''' ValueMember gets a type-to-search box (see SearchableCombo).
''' </summary>
Public NotInheritable Class ComboUpgrade

    ' Below this many loaded rows a combo gets no search box.
    Private Const SearchThreshold As Integer = 25
    ' Never let one dropdown grow wider than this.
    Private Const MaxDropWidth As Integer = 640

    Private Shared ReadOnly _done As New ConditionalWeakTable(Of ComboBox, Object)()

    Private Sub New()
    End Sub

    ''' <summary>Upgrade every bound combo under root. Safe on Nothing; each combo
    ''' is widened and given a search box once only.</summary>
    Public Shared Sub Apply(ByVal root As Control)
        If root Is Nothing OrElse root.IsDisposed Then Return
        Try
            Walk(root)
        Catch ex As Exception
            PublicFunctions.Log_Error(root.Name, "ComboUpgrade.Apply", ex)
        End Try
    End Sub

    Private Shared Sub Walk(ByVal parent As Control)
        ' The walk does not descend into combos. It stops at a nested Form.
        For Each ch As Control In parent.Controls
            Dim cb = TryCast(ch, ComboBox)
            ' Leave grid editors alone.
            If cb IsNot Nothing AndAlso TypeOf cb Is DataGridViewComboBoxEditingControl Then
            ElseIf cb IsNot Nothing Then
                Upgrade(cb)
            ElseIf ch.HasChildren AndAlso Not TypeOf ch Is Form Then
                Walk(ch)
            End If
        Next
    End Sub

    ''' <summary>The original data table behind a bound combo, or Nothing.</summary>
    Private Shared Function TableOf(cb As ComboBox) As DataTable
        Dim dt = TryCast(cb.DataSource, DataTable)
        If dt IsNot Nothing Then Return dt
        ' For a DataView this gives the whole underlying table, so its filter does not limit the
        ' rows measured.
        Dim dv = TryCast(cb.DataSource, DataView)
        Return If(dv IsNot Nothing, dv.Table, Nothing)
    End Function

    Private Shared Sub Upgrade(cb As ComboBox)
        ' An editable combo whose text shows the DataRowView type name gets the
        ' selected row's display text instead.
        If cb.DropDownStyle <> ComboBoxStyle.DropDownList AndAlso
           cb.SelectedItem IsNot Nothing AndAlso
           cb.Text = GetType(DataRowView).FullName Then
            cb.Text = cb.GetItemText(cb.SelectedItem)
        End If

        Dim done As Object = Nothing
        If _done.TryGetValue(cb, done) Then Return ' the upgrade is once only

        Dim dt = TableOf(cb)
        If dt Is Nothing OrElse String.IsNullOrEmpty(cb.DisplayMember) OrElse
           Not dt.Columns.Contains(cb.DisplayMember) Then Return
        ' The marker is set only after the binding checks pass. A combo bound later is upgraded on
        ' a later Apply.
        _done.Add(cb, True)

        ' (1) widen the dropdown to the longest value in view
        WidenDropDown(cb, dt)

        ' (2) searchable dropdown for large drop-down lists only
        If cb.DropDownStyle <> ComboBoxStyle.DropDownList OrElse
           dt.Rows.Count < SearchThreshold Then Return
        If String.IsNullOrEmpty(cb.ValueMember) OrElse
           Not dt.Columns.Contains(cb.ValueMember) Then Return
        If TypeOf cb.DataSource Is DataView AndAlso
           Not String.IsNullOrEmpty(DirectCast(cb.DataSource, DataView).RowFilter) Then
            Return ' a reference table pre-filtered to a sub-list, leave it alone
        End If

        ' Attach may change the selection, so the value is put back afterwards. A value it no
        ' longer accepts is dropped.
        Dim keepValue As Object = cb.SelectedValue
        SearchableCombo.Attach(cb, dt, cb.ValueMember, cb.DisplayMember,
                               "اكتب للبحث…")
        Try
            If keepValue IsNot Nothing Then cb.SelectedValue = keepValue
        Catch
        End Try
    End Sub

    Private Shared Sub WidenDropDown(cb As ComboBox, table As DataTable)
        Try
            Dim widest As Integer = 0
            Dim seen As Integer = 0
            For Each r As DataRow In table.Rows
                ' The current values of a deleted row cannot be read.
                If r.RowState = DataRowState.Deleted Then Continue For
                Dim w As Integer = TextRenderer.MeasureText(
                    Convert.ToString(r(cb.DisplayMember)), cb.Font).Width
                If w > widest Then widest = w
                seen += 1
                ' Only the first 600 live rows are measured, so a longer row after them may be cut
                ' off.
                If seen >= 600 Then Exit For ' bounded, MeasureText is not cheap
            Next
            ' A widest text of 300 with a 17 px scrollbar gives 333. The result is capped at 640,
            ' and the width only grows.
            Dim want As Integer = Math.Min(MaxDropWidth,
                widest + SystemInformation.VerticalScrollBarWidth + 16)
            If want > cb.DropDownWidth Then cb.DropDownWidth = want
        Catch
        End Try
    End Sub

End Class
