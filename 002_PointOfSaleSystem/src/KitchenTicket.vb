' Keeps kitchen printers in step with held table orders by comparing what was last recorded as
' sent to the kitchen with the hold's current lines. AfterHold and AfterMove first recalculate
' hold totals. When the kitchen tables are installed, they fetch the sent and current DataTables
' and turn their difference into Line objects through Diff. They then print a notice through
' PrintNotice and PrintTo and store the new sent snapshot with KitchenSave. Describe builds the
' compact tag stored with each snapshot, while LineText builds the printed wording. Errors in the
' main steps are logged, not rethrown.
Imports System.Data
Imports DA_POS
Imports SELNOLOR
Imports GeneralApp
Imports CrystalDecisions.CrystalReports.Engine
Imports DA_POS.DA_Holdtables
Public NotInheritable Class KitchenTicket

    ''' <summary>
    ''' The private constructor blocks instances, so the class is used only through its Shared
    ''' members.
    ''' </summary>
    Private Sub New()
    End Sub

    ' Nested Model
    Public NotInheritable Class Line
        ''' <summary>
        ''' Each Line describes one product's quantity change. OldQty is the total already sent to
        ''' the kitchen and NewQty the current total. In move notices, NewQty holds the quantity
        ''' moved.
        ''' </summary>
        Public Property Barcode As String
        Public Property Name As String
        Public Property GroupID As Integer
        Public Property OldQty As Double
        Public Property NewQty As Double
    End Class

    ' ============================================================
    ' PUBLIC ENTRY POINTS
    ' ============================================================

    Public Shared Sub RecalcTotal(holdId As String)
        Try
            ' An empty id or "-1" means there is no hold, so nothing is recalculated. Any
            ' exception is logged and swallowed.
            If String.IsNullOrEmpty(holdId) OrElse holdId = "-1" Then Return
            DA_Holdtables.SetTotalFromLines(holdId, PublicVariables.DefaultTaxInclusive)
        Catch ex As Exception
            PublicFunctions.Log_Error("KitchenTicket", "RecalcTotal", ex)
        End Try
    End Sub

    Public Shared Sub AfterHold(holdId As String, fresh As Boolean)
        If String.IsNullOrEmpty(holdId) OrElse holdId = "-1" Then Return
        RecalcTotal(holdId)

        ' Without the kitchen tables there is no sent history to compare against, so every hold
        ' prints the plain hold invoice instead.
        If Not DA_Holdtables.KitchenInstalled() Then
            PublicCls_Sales.PrintHoldInvoice(holdId)
            Return
        End If

        Try
            ' A fresh hold discards any earlier sent snapshot, so the whole current order is
            ' treated as new below.
            If fresh Then DA_Holdtables.KitchenClear(holdId)

            Dim cur As DataTable = DA_Holdtables.KitchenCurrent(holdId)
            Dim sent As DataTable = DA_Holdtables.KitchenSent(holdId)

            ' On the first send, the full hold invoice is printed and the entire current order is
            ' saved as the sent snapshot, tagged NEW. An empty order prints and saves nothing.
            If sent.Rows.Count = 0 Then
                If cur.Rows.Count = 0 Then Return
                PublicCls_Sales.PrintHoldInvoice(holdId)
                DA_Holdtables.KitchenSave(holdId, cur, "NEW", Describe(Diff(sent, cur)), Frm_Login.ID)
                Return
            End If

            ' Later holds print only the changed lines. For example, 2 already sent and 3 now
            ' gives one line with Old=2 and New=3. The snapshot is then replaced with the current
            ' rows, tagged DELTA.
            Dim lines As List(Of Line) = Diff(sent, cur)
            If lines.Count = 0 Then Return
            PrintNotice(TitleFor(holdId, ModernRtl.Says("تعديل طلب", "Order change")), lines, Nothing)
            DA_Holdtables.KitchenSave(holdId, cur, "DELTA", Describe(lines), Frm_Login.ID)
        Catch ex As Exception
            PublicFunctions.Log_Error("KitchenTicket", "AfterHold", ex)
        End Try
    End Sub

    Public Shared Sub AfterMove(fromId As String, toId As String, moved As List(Of Line), isMerge As Boolean)
        ' Both totals are recalculated even when nothing moved. The sent snapshots are adjusted
        ' only when lines moved and the kitchen tables exist.
        RecalcTotal(fromId)
        RecalcTotal(toId)
        If moved Is Nothing OrElse moved.Count = 0 Then Return
        If Not DA_Holdtables.KitchenInstalled() Then Return

        Try
            Dim fromSent As DataTable = DA_Holdtables.KitchenSent(fromId)
            Dim toSent As DataTable = DA_Holdtables.KitchenSent(toId)
            ' This is captured before the loop changes any quantities. Only a source that had
            ' already sent items gets a printed move notice.
            Dim sourceTracked As Boolean = fromSent.Rows.Count > 0

            ' Re-attribute the already-sent quantities so the destination does
            ' not print them as new when it is next held.
            For Each ln In moved
                Dim src As DataRow = Find(fromSent, ln.Barcode)
                ' Only the quantity already sent can be transferred, capped by the moved quantity.
                ' With 3 sent and 2 moved, moveQty is 2, leaving 1 on the source and adding 2 to
                ' the destination. An item that was never sent yields 0 and is skipped.
                Dim moveQty As Double = If(src Is Nothing, 0.0, Math.Min(Convert.ToDouble(src("Qty")), ln.NewQty))
                If moveQty <= 0 Then Continue For
                src("Qty") = Convert.ToDouble(src("Qty")) - moveQty
                Dim dst As DataRow = Find(toSent, ln.Barcode)
                ' When the destination has no sent row for this barcode yet, one is created at
                ' zero before the quantity is added.
                If dst Is Nothing Then
                    dst = toSent.NewRow()
                    dst("ProductBarcode") = ln.Barcode
                    dst("ItemName") = ln.Name
                    dst("GroupID") = ln.GroupID
                    dst("Qty") = 0
                    toSent.Rows.Add(dst)
                End If
                dst("Qty") = Convert.ToDouble(dst("Qty")) + moveQty
            Next

            Dim what As String = If(isMerge, ModernRtl.Says("دمج طاولات", "Tables merged"), ModernRtl.Says("تقسيم طاولة", "Table split"))
            Dim heading As String = what & ": " & fromId & "  ←  " & toId
            Dim tag As String = heading & " | " & Describe(moved)
            ' Both snapshots are saved with the same MOVE tag, so the two holds' histories carry
            ' one shared description.
            DA_Holdtables.KitchenSave(fromId, fromSent, "MOVE", tag, Frm_Login.ID)
            DA_Holdtables.KitchenSave(toId, toSent, "MOVE", tag, Frm_Login.ID)

            If sourceTracked Then PrintNotice(heading, moved, ModernRtl.Says("نقل", "Move"))
        Catch ex As Exception
            PublicFunctions.Log_Error("KitchenTicket", "AfterMove", ex)
        End Try
    End Sub

    Private Shared Function Find(t As DataTable, barcode As String) As DataRow
        For Each r As DataRow In t.Rows
            ' Barcodes are matched ordinally and case-sensitively. The first matching row is
            ' returned, or Nothing if there is none.
            If String.Equals(Convert.ToString(r("ProductBarcode")), barcode, StringComparison.Ordinal) Then Return r
        Next
        Return Nothing
    End Function

    ' ============================================================
    ' DIFF
    ' ============================================================

    Public Shared Function Diff(sent As DataTable, current As DataTable) As List(Of Line)
        ' Both tables are merged per barcode: sent rows add to OldQty and current rows add to
        ' NewQty, and repeated rows of one barcode are summed. The order list keeps first-seen
        ' order, with sent items first, so the output order is stable.
        Dim byCode As New Dictionary(Of String, Line)(StringComparer.Ordinal)
        Dim order As New List(Of String)

        Dim addRows As Action(Of DataTable, Boolean) =
            Sub(t As DataTable, isNew As Boolean)
                For Each r As DataRow In t.Rows
                    Dim code As String = Convert.ToString(r("ProductBarcode"))
                    Dim ln As Line = Nothing
                    If Not byCode.TryGetValue(code, ln) Then
                        ln = New Line With {
                        .Barcode = code,
                        .Name = Convert.ToString(r("ItemName")),
                        .GroupID = PublicFunctions.ToInt(r("GroupID"), 0)
                    }
                        byCode(code) = ln
                        order.Add(code)
                    End If
                    Dim q As Double = PublicFunctions.ToDouble(r("Qty"), 0)
                    If isNew Then ln.NewQty += q Else ln.OldQty += q
                    ' A non-empty name from the current table overwrites the sent one, so items
                    ' print with their latest name.
                    If isNew AndAlso Not String.IsNullOrEmpty(Convert.ToString(r("ItemName"))) Then ln.Name = Convert.ToString(r("ItemName"))
                Next
            End Sub

        addRows(sent, False)
        addRows(current, True)

        Dim res As New List(Of Line)
        For Each code As String In order
            Dim ln As Line = byCode(code)
            ' The tolerance absorbs floating-point noise. Items whose sent and current totals
            ' match are dropped, so an unchanged order yields an empty list.
            If Math.Abs(ln.NewQty - ln.OldQty) > 0.0000001 Then res.Add(ln)
        Next
        Return res
    End Function

    ' ============================================================
    ' TEXT HELPERS
    ' ============================================================

    Private Shared Function QtyText(v As Double) As String
        ' Quantities show up to three decimals without trailing zeros: 2 gives "2", 1.5 gives
        ' "1.5", and 0.3333 gives "0.333".
        Return v.ToString("0.###")
    End Function

    ''' <summary>
    ''' Any move kind prints a plain quantity × name. Otherwise, OldQty ≤ 0 is marked as new, and
    ''' NewQty ≤ 0 is a cancellation showing the old quantity. All other lines show old ← new,
    ''' marked as increased or decreased.
    ''' </summary>
    Public Shared Function LineText(ln As Line, moveKind As String) As String
        If moveKind IsNot Nothing Then
            Return QtyText(ln.NewQty) & " × " & ln.Name
        ElseIf ln.OldQty <= 0 Then
            Return "+ " & QtyText(ln.NewQty) & " × " & ln.Name & ModernRtl.Says("   (جديد)", "   (new)")
        ElseIf ln.NewQty <= 0 Then
            Return "✖ " & QtyText(ln.OldQty) & " × " & ln.Name & ModernRtl.Says("   (ملغى)", "   (cancelled)")
        Else
            Return ln.Name & ":  " & QtyText(ln.OldQty) & " ← " & QtyText(ln.NewQty) &
               If(ln.NewQty > ln.OldQty, ModernRtl.Says("   (زيادة)", "   (increased)"),
                                             ModernRtl.Says("   (إنقاص)", "   (decreased)"))
        End If
    End Function

    ''' <summary>
    ''' Builds compact text for KitchenSave, for example "X:2-&gt;3; Y:1-&gt;0". An empty list gives
    ''' an empty string.
    ''' </summary>
    Private Shared Function Describe(lines As List(Of Line)) As String
        Dim parts As New List(Of String)()
        For Each l In lines
            parts.Add(l.Barcode & ":" & QtyText(l.OldQty) & "->" & QtyText(l.NewQty))
        Next
        Return String.Join("; ", parts)
    End Function

    Private Shared Function TitleFor(holdId As String, what As String) As String
        Return what & " — " & holdId
    End Function

    ' ============================================================
    ' PRINT NOTICE 
    ' ============================================================

    Private Shared Sub PrintNotice(title As String, lines As List(Of Line), moveKind As String)
        Try
            ' Nothing prints unless the cash printer flag is on. Exactly one routing mode must be
            ' set: either a single kitchen printer or one ticket per item group. With both or
            ' neither set, no notice is printed.
            If Not PublicVariables.IsCashPrinter Then Return
            If PublicVariables.IsKitchenbySetting AndAlso Not PublicVariables.IsDistrbuteOrderbyGroup Then
                PrintTo(Convert.ToString(PublicVariables.KitchenPrinterName), title, lines, moveKind)
            ElseIf Not PublicVariables.IsKitchenbySetting AndAlso PublicVariables.IsDistrbuteOrderbyGroup Then
                Dim t As DataTable = (New DA_GroupItems).SelectAll()
                For Each row As DataRow In t.Rows
                    Dim gid As Integer = PublicFunctions.ToInt(row("ID"), 0)
                    ' Each group receives only its own lines, and groups with no changed lines are
                    ' skipped. Lines whose GroupID matches no group row are not printed anywhere.
                    Dim part As List(Of Line) = lines.FindAll(Function(l) l.GroupID = gid)
                    If part.Count = 0 Then Continue For
                    PrintTo(Convert.ToString(row("PrinterName")), title, part, moveKind)
                Next
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error("KitchenTicket", "PrintNotice", ex)
        End Try
    End Sub

    Private Shared Sub PrintTo(printer As String, title As String, lines As List(Of Line), moveKind As String)
        ' A blank printer name skips printing without any error.
        If String.IsNullOrWhiteSpace(printer) Then Return

        Dim ticketDs As New DS_Sales()

        ' ---- company info
        Dim tblCo As DataTable = (New DA_CompanyInformations).SelectFirstCompany()
        If tblCo.Rows.Count > 0 Then
            Dim cr As DataRow = ticketDs.Tables("CompanyInfo").Rows.Add()
            For Each c In New String() {"ArName", "EnName", "CompAddress", "Phone", "Logo", "TaxNumber"}
                ' Only the listed columns that the company table actually has are copied, so a
                ' missing column does not stop the ticket.
                If tblCo.Columns.Contains(c) Then cr(c) = tblCo.Rows(0)(c)
            Next
        End If

        ' ---- header row
        Dim mr As DataRow = ticketDs.Tables("MasterInvoice").Rows.Add()
        ' The ticket reuses the sales invoice dataset with a single master row of id 1, and the
        ' notice title is carried in UserName.
        mr("InvoiceID") = 1
        mr("InvoiceDate") = DateTime.Now
        mr("InvoiceTime") = DateTime.Now
        mr("UserName") = title

        ' ---- detail rows (DetailsInvoice.SInvoiceID joins to MasterInvoice.InvoiceID)
        Dim idx As Integer = 0
        For Each ln In lines
            idx += 1
            Dim dr As DataRow = ticketDs.Tables("DetailsInvoice").NewRow()
            dr("SInvoiceID") = 1
            dr("ProductBarcode") = ln.Barcode
            ' Cancelled lines carry the old quantity, so the ticket shows how much to stop rather
            ' than zero.
            dr("Qty") = If(moveKind Is Nothing AndAlso ln.NewQty <= 0, ln.OldQty, ln.NewQty)
            dr("PtoductsDesc") = LineText(ln, moveKind)
            dr("GroupID") = ln.GroupID
            dr("IndexRow") = idx
            For Each n In New String() {"Price", "ProductCost", "DiscountPer", "TaxPer", "TaxValue", "ServicePer",
"SellPrice", "OfferQty", "OfferPrice", "Total", "Cost"}
                ' Money columns are set to zero wherever the dataset has them, leaving the ticket
                ' with items and quantities only.
                If ticketDs.Tables("DetailsInvoice").Columns.Contains(n) Then dr(n) = 0
            Next
            ticketDs.Tables("DetailsInvoice").Rows.Add(dr)
        Next

        Using rpt As New Rpt_TableOrder
            rpt.SetDataSource(ticketDs)
            rpt.PrintOptions.PrinterName = printer
            ' Prints one collated copy, pages 1 to 5.
            rpt.PrintToPrinter(1, True, 1, 5)
            rpt.Close()
        End Using
    End Sub

End Class
