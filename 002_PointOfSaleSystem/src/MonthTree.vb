Public NotInheritable Class MonthTree

    Private Sub New()
    End Sub

    ' a row that happened at a moment: when it happened, its Id (the
    ' leaf's tag) and the leaf's caption
    Public Structure Item
        Public Id As Integer
        Public At As Date
        Public Text As String
    End Structure

    ' one tree shape for every screen that lists rows by month
    Public Shared Sub Fill(tv As TreeView, rootText As String, items As IEnumerable(Of Item))
        ' EndUpdate sits in Finally so the tree repaints even when enumerating items throws.
        tv.BeginUpdate()
        Try
            tv.Nodes.Clear()
            Dim root As New TreeNode(rootText) With {.ForeColor = Color.Green}
            tv.Nodes.Add(root)
            Dim first As TreeNode = Nothing
            ' Each month is keyed by its first day; newest month first. With no items only the
            ' root remains.
            For Each grp In items.GroupBy(Function(x) New Date(x.At.Year, x.At.Month, 1)).OrderByDescending(Function(x) x.Key)
                ' Caption is MM/yyyy followed by the row count, e.g. "  (5)" for five rows.
                Dim m As New TreeNode(grp.Key.ToString("MM/yyyy", System.Globalization.CultureInfo.InvariantCulture) & "  (" & grp.Count & ")") With {.ForeColor = Color.Blue}
                ' Newest first within the month; rows at the same moment show the higher Id first.
                For Each r In grp.OrderByDescending(Function(x) x.At).ThenByDescending(Function(x) x.Id)
                    m.Nodes.Add(New TreeNode(r.Text) With {.Tag = r.Id})
                Next
                root.Nodes.Add(m)
                ' first is the newest month, the only one expanded.
                If first Is Nothing Then first = m
            Next
            root.Expand()
            If first IsNot Nothing Then first.Expand()
        Finally
            tv.EndUpdate()
        End Try
    End Sub

    ' the Id that's worth acting on: only a leaf carries one; root and
    ' month nodes answer Nothing
    Public Shared Function SelectedId(ByVal node As TreeNode) As Integer?
        ' Only leaves carry a boxed Integer tag; root and month nodes have none.
        If node Is Nothing OrElse Not TypeOf node.Tag Is Integer Then Return Nothing
        Return CInt(node.Tag)
    End Function

    Public Shared Function Day(ByVal d As Date) As String
        Return d.ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture)
    End Function

End Class
