''' <summary>
''' A ready-made table report: a window showing a title, a subtitle and rows of text under the given headers,
''' printable through the A4 print dialog.
''' </summary>
Public NotInheritable Class CrystalTable

    ''' <summary>
    ''' No instances are made; only the shared Show is used.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' The columns are named C0, C1 and so on, so repeated or odd header texts never clash as
    ''' column names. The caller's headers appear only as captions. Every cell is a string, and the
    ''' call blocks until the window closes.
    ''' </summary>
    Public Shared Sub Show(owner As Form, title As String, subTitle As String, headers As String(), rows As IEnumerable(Of String()))
        Dim table As New DataTable()
        For i = 0 To headers.Length - 1
            table.Columns.Add("C" & i, GetType(String))
        Next
        For Each r In rows
            Dim dr = table.NewRow()
            ' Cells beyond the header count are dropped, and a short row leaves its remaining
            ' cells DBNull.
            For i = 0 To Math.Min(r.Length, headers.Length) - 1
                dr(i) = r(i)
            Next
            table.Rows.Add(dr)
        Next

        ' More than six columns print in landscape: seven headers give landscape, six give
        ' portrait.
        Dim report As New A4Report With {.Title = title, .Subtitle = subTitle, .GrandTotals = False, .Landscape = headers.Length > 6}
        For i = 0 To headers.Length - 1
            ' Every column gets the same relative width of 1.0.
            report.AddColumn("C" & i, headers(i), 1.0F)
        Next
        ' The whole table is one block with an empty caption. The report is built once, and each
        ' Print click reuses it.
        report.AddBlock("", table.Rows.Cast(Of DataRow)())

        Using f As New Form()
            f.Text = title
            f.RightToLeft = RightToLeft.Yes
            f.RightToLeftLayout = True
            f.StartPosition = FormStartPosition.CenterParent
            f.Size = New Size(1000, 640)
            f.BackColor = ModernTheme.Canvas
            f.KeyPreview = True

            ' The grid binds to the same table the report reads, so screen and print show the same
            ' rows.
            Dim grid As New DataGridView() With {
                .Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False,
                .RowHeadersVisible = False, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill,
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .BackgroundColor = ModernTheme.Surface,
                .DataSource = table}
            Dim head As New Label() With {.Dock = DockStyle.Top, .Height = 56, .Padding = New Padding(12, 6, 12, 0),
                .Font = ModernTheme.GetFont(11.0F, FontStyle.Bold), .ForeColor = ModernTheme.TextPrimary,
                .Text = title & vbCrLf & subTitle}
            Dim bar As New FlowLayoutPanel() With {.Dock = DockStyle.Bottom, .Height = 44, .Padding = New Padding(8, 6, 8, 6)}
            Dim print As New Button() With {.Text = UiText.T("طباعة"), .Width = 110, .Height = 30}
            Dim close As New Button() With {.Text = UiText.T("إغلاق"), .Width = 110, .Height = 30, .DialogResult = DialogResult.Cancel}
            AddHandler print.Click, Sub() A4PrintDialog.ShowFor(f, report)
            bar.Controls.AddRange({print, close})
            f.CancelButton = close
            ' The grid is added first, so its Fill takes only the room left by the title label and
            ' the button bar.
            f.Controls.Add(grid)
            f.Controls.Add(head)
            f.Controls.Add(bar)
            ' Binding creates columns titled C0, C1 and so on. Once binding completes, each is
            ' renamed by position to the caller's header, which relies on the bound columns
            ' keeping the table's column order.
            AddHandler grid.DataBindingComplete, Sub()
                                                    For i = 0 To headers.Length - 1
                                                        grid.Columns(i).HeaderText = headers(i)
                                                    Next
                                                End Sub
            ' The window is modal. The Using block disposes the form and its controls once it
            ' closes.
            f.ShowDialog(owner)
        End Using
    End Sub

End Class
