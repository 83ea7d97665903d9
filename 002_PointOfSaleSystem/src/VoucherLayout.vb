''' <summary>
''' Reorganises a designer-built receipt or payment voucher form into a single-column labelled
''' layout inside GroupBox1. Apply first looks up the designer controls by name anywhere in the
''' form. It then regroups the cash and cheque radio buttons and the amount box into auto-sized flow
''' panels, hides the fils box, sets uniform widths and makes the amount-in-words box read-only.
''' Next it builds an ordered list of headings and labelled fields, drops fields whose control was
''' not found, and hands them with any feedback controls to FieldCard.Arrange. For payments it also
''' adds a header band once; any exception is logged and leaves the changes made so far in place.
''' </summary>
Public NotInheritable Class VoucherLayout
    Private Sub New()
    End Sub

    Private Shared Function Find(f As Form, name As String) As Control
        ' Searches all nested children and returns the first match, or Nothing, so every caller
        ' must allow for a missing control.
        Dim r = f.Controls.Find(name, True)
        Return If(r.Length > 0, r(0), Nothing)
    End Function

    Public Shared Sub Apply(f As Form, isReceipt As Boolean)
        Try
            Dim box As Control = Find(f, "GroupBox1")
            ' Without the group box the form is left exactly as designed.
            If box Is Nothing Then Return

            ' ---------- capture every control first (designer still owns them) ----------
            Dim party As Control = Find(f, If(isReceipt, "Cmb_Customers", "Cmb_Supplier"))
            Dim rbCash = TryCast(Find(f, "RB_Cash"), RadioButton)
            Dim rbCheque = TryCast(Find(f, "RB_Cheque"), RadioButton)
            Dim filsHost As Control = Find(f, "Txt_Fils")
            Dim words = TryCast(Find(f, "Txt_TextValue"), TextBox)

            ' ---------- natural-width containers ----------
            Dim methodRow As New FlowLayoutPanel() With {.AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink, .WrapContents = False, .FlowDirection = If(ModernRtl.IsArabic, FlowDirection.RightToLeft, FlowDirection.LeftToRight), .BackColor = Color.Transparent, .Margin = New Padding(0)}

            ' ---------- method row (radios with units, no box behind them) -----------
            For Each rb In {rbCash, rbCheque}
                If rb Is Nothing Then Continue For
                ' Each radio button is detached from its designer container before it is placed in
                ' the row.
                If rb.Parent IsNot Nothing Then rb.Parent.Controls.Remove(rb)
                rb.AutoSize = True
                rb.Margin = New Padding(12, 4, 0, 4)
                methodRow.Controls.Add(rb)
            Next
            If rbCash IsNot Nothing Then rbCash.Text = ModernRtl.Says("نقداً", "Cash")
            If rbCheque IsNot Nothing Then rbCheque.Text = ModernRtl.Says("شيك", "Cheque")

            ' ---------- amount row: JD input next to a currency tag ----------
            Dim jdHost As Control = Find(f, "Txt_JD")
            Dim amountRow As New FlowLayoutPanel() With {.AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink, .WrapContents = False, .FlowDirection = If(ModernRtl.IsArabic, FlowDirection.RightToLeft, FlowDirection.LeftToRight), .BackColor = Color.Transparent, .Margin = New Padding(0)}
            ' The fils box is hidden but left in the tree; only the JD box is moved into the
            ' amount row.
            If filsHost IsNot Nothing Then filsHost.Visible = False
            ' Each entry is (input, unit text, width); the single entry puts the JD box at width
            ' 200, followed by its unit label.
            For Each amt In {Tuple.Create(Of Control, String, Integer)(jdHost, ModernRtl.Says("دينار", "JD"), 200)}
                If amt.Item1 Is Nothing Then Continue For
                If amt.Item1.Parent IsNot Nothing Then amt.Item1.Parent.Controls.Remove(amt.Item1)
                amt.Item1.Dock = DockStyle.None
                amt.Item1.Width = amt.Item3
                amt.Item1.Margin = New Padding(0, 4, 0, 4)
                ModernLayout.StandardHeight(amt.Item1)
                amountRow.Controls.Add(amt.Item1)
                amountRow.Controls.Add(New Label() With {.Text = amt.Item2, .AutoSize = True, .Margin = New Padding(6, 10, 14, 0), .ForeColor = ModernTheme.TextSecondary, .Font = ModernTheme.BodyFont})
            Next

            ' ---------- the amount-in-words shows a computed, read-only value ----------
            If words IsNot Nothing Then words.ReadOnly = True

            ' ---------- uniform widths so every input starts on the same line ----------
            For Each w In New String() {"Txt_No", "Dtp_Date", "Txt_TextValue", "Txt_ForValue", "Txt_ChequeNo", "Txt_Bank"}
                Dim field = Find(f, w)
                ' Number and date fields get width 200 and the rest 420, matching the party combo
                ' set just below.
                If field IsNot Nothing Then field.Width = If(w = "Txt_No" OrElse w = "Dtp_Date", 200, 420)
            Next
            If party IsNot Nothing Then party.Width = 420

            ' ---------- data-entry flow: new-style heading, one labelled field per line ----------
            Dim rows As New List(Of FieldCard.Row)()
            rows.Add(FieldCard.Heading(If(isReceipt, ModernRtl.Says("سند قبض", "Receipt voucher"), ModernRtl.Says("سند صرف", "Payment voucher"))))
            rows.Add(FieldCard.Field(ModernRtl.Says("رقم السند", "Voucher no."), Find(f, "Txt_No"), Nothing, False))
            rows.Add(FieldCard.Field(ModernRtl.Says("التاريخ", "Date"), Find(f, "Dtp_Date"), Nothing, False))
            rows.Add(FieldCard.Field(If(isReceipt, ModernRtl.Says("استلمنا من العميل *", "Received from customer *"), ModernRtl.Says("ادفعوا إلى المورّد *", "Pay to supplier *")), party, Nothing, False))
            rows.Add(FieldCard.Field(ModernRtl.Says("المبلغ *", "Amount *"), amountRow, Nothing, False))
            rows.Add(FieldCard.Field(ModernRtl.Says("المبلغ كتابةً", "Amount in words"), words, Nothing, False))
            rows.Add(FieldCard.Field(ModernRtl.Says("وذلك قيمة", "Being"), Find(f, "Txt_ForValue"), Nothing, False))
            rows.Add(FieldCard.Heading(ModernRtl.Says("طريقة الدفع", "Payment method")))
            rows.Add(FieldCard.Field(ModernRtl.Says("الطريقة", "Method"), methodRow, Nothing, False))
            rows.Add(FieldCard.Field(ModernRtl.Says("رقم الشيك", "Cheque no."), Find(f, "Txt_ChequeNo"), Nothing, False))
            rows.Add(FieldCard.Field(ModernRtl.Says("على بنك", "Bank"), Find(f, "Txt_Bank"), Nothing, False))
            ' Field rows whose control was not found are dropped, while headings are always kept,
            ' so a heading can end up with no fields under it.
            rows.RemoveAll(Function(r) Not r.Heading AndAlso r.Field Is Nothing)

            ' ---------- feedback messages placed directly inside the box ----------
            Dim feedback As New List(Of Control)()
            For Each nm In New String() {"txtReceiptVouchVal", "lbl_Error"}
                Dim c As Control = Find(f, nm)
                ' Only feedback controls sitting directly inside the box are passed to Arrange.
                If c IsNot Nothing AndAlso c.Parent Is box Then feedback.Add(c)
            Next
            FieldCard.Arrange(box, Nothing, rows, Nothing, feedback, 1)

            ' ---------- branded header band (payment screen; receipt header untouched) ----------
            If Not isReceipt AndAlso f.Controls.Find("pnl_ScreenHeader", False).Length = 0 Then
                Dim band As New Panel() With {.Name = "pnl_ScreenHeader", .Height = 52, .Dock = DockStyle.Top, .BackColor = ModernTheme.Surface, .Padding = New Padding(48, 0, 48, 0)}
                Dim bandTitle As New Label() With {.Text = ModernRtl.Says("سنــد صــرف", "Payment Voucher"), .Dock = DockStyle.Fill, .AutoSize = False, .BackColor = ModernTheme.Surface, .ForeColor = ModernTheme.TextPrimary, .Font = ModernTheme.GetFont(15, FontStyle.Bold), .Padding = New Padding(64, 0, 64, 0), .TextAlign = ContentAlignment.MiddleLeft}
                band.Controls.Add(bandTitle)
                f.Controls.Add(band)
                ' Moving the band to the last child index makes it dock first, so it takes the top
                ' edge above any other top-docked controls.
                f.Controls.SetChildIndex(band, f.Controls.Count - 1)
            End If
        Catch ex As Exception
            Log_Error(f.Name, "VoucherLayout.Apply", ex)
        End Try
    End Sub
End Class
