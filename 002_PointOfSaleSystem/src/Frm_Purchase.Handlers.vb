Partial Public Class Frm_Purchase

    ''' <summary>On every resize the items area takes its shared width again, clamped so the
    ''' order side and the tiles both keep their minimum room.</summary>
    Private Sub KeepSplitBound(sender As Object, e As EventArgs)
        ApplyItemsWidthLikeSales()
    End Sub

    ''' <summary>The header grid's two field columns keep their 210 px while there is room and
    ''' share the width left beside the captions when the grid is narrower.</summary>
    Private Sub LayHeaderCases(sender As Object, e As EventArgs)
        Dim grid As TableLayoutPanel = TryCast(sender, TableLayoutPanel)
        If grid Is Nothing OrElse grid.ColumnStyles.Count < 4 OrElse grid.ClientSize.Width <= 0 Then Return
        Dim widths() As Integer = grid.GetColumnWidths()
        Dim captions As Integer = If(widths.Length > 2, widths(0) + widths(2), 0)
        Dim free As Integer = grid.ClientSize.Width - grid.Padding.Horizontal - captions
        Dim field As Single = Math.Max(120, Math.Min(210, free \ 2))
        If grid.ColumnStyles(1).Width = field AndAlso grid.ColumnStyles(3).Width = field Then Return
        grid.ColumnStyles(1).Width = field
        grid.ColumnStyles(3).Width = field
    End Sub

End Class
