' Works out point-of-sale offer discounts for invoice lines and loads the active offer rules from
' the database. Load builds Rule objects, each with its tiers and barcodes, from three result sets
' of one stored procedure. EvaluateInvoice then sorts the rules and gives each line to at most one
' rule. It scores a rule either per line through OneLine or over all its matching lines through
' Combined. Describe builds the label text, and WhyNot explains lines that got nothing. Apart from
' Load, the evaluation functions only read their inputs and touch no shared state.
Imports System
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.SqlClient
Imports System.Linq
Imports GeneralApp

''' <summary>
''' محرّك العروض — دوال التقييم نقية (لا تصل لقاعدة البيانات)، والتحميل في Load.
'''
''' نموذج الشرائح موحّد لكل الأنواع:
'''   * TierType=1 سعر الحبة                Value = السعر الجديد للوحدة.
'''   * TierType=2 خصم نسبة %               Value = النسبة. PercentScope: 1=كل السطر / 2=من الحبة «قيمة من» فصاعداً.
'''   * TierType=3 حبات مجانية — Value = عدد المجاني لكل مجموعة FromQty حبة. FreeFrom (مجمّع): 1=توزيع نسبي / 2=الأرخص أولاً.
'''       (الحبة المجانية *موجودة مسبقاً* في سطر البيع الأصلي وقيمتها تُحسب ضمن الخصم.)
'''   * TierType=4 X حبة بسعر جديد            FromQty = X، Value = السعر المجمّع. مثال: 3 بسعر 1000.
''' </summary>
Public NotInheritable Class OfferEngine
    ''' <summary>
    ''' The private constructor stops anyone creating an instance, because every member is Shared.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>يُطلق عند تغيّر قواعد العروض.</summary>
    Public Shared Event RulesChanged As EventHandler
    ''' <summary>
    ''' Raises the shared RulesChanged event with no sender, so subscribers can reload rules through
    ''' Load.
    ''' </summary>
    Public Shared Sub NotifyChanged()
        RaiseEvent RulesChanged(Nothing, EventArgs.Empty)
    End Sub

    Public NotInheritable Class Tier
        Public Property FromQty As Decimal
        Public Property ToQty As Decimal?
        Public Property TierType As Integer
        Public Property Value As Decimal
        ''' <summary>
        ''' Both bounds are inclusive and a missing ToQty means no upper limit. For example, FromQty
        ''' 3 with ToQty 5 covers quantities 3 to 5, while FromQty 6 with no ToQty covers 6 and
        ''' above.
        ''' </summary>
        Public Function Covers(qty As Decimal) As Boolean
            Return (qty >= FromQty) AndAlso (Not ToQty.HasValue OrElse qty <= ToQty.Value)
        End Function
    End Class

    Public NotInheritable Class Rule
        Public Property RuleID As Integer
        Public Property Name As String = ""
        ''' <summary>
        ''' Barcodes are compared case-insensitively, and the set drops duplicates, including ones
        ''' added through the Barcode setter or by Load.
        ''' </summary>
        Public ReadOnly Property Items As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        Public Property GroupID As Integer?
        Public Property AllItems As Boolean
        Public Property Priority As Integer
        Public Property PercentScope As Integer = 1
        Public Property QtyMode As Integer = 1
        Public Property FreeFrom As Integer = 1
        Public ReadOnly Property Tiers As New List(Of Tier)

        ''' <summary>
        ''' The getter returns a barcode only when the rule has exactly one item. The setter adds a
        ''' trimmed barcode and never removes existing ones.
        ''' </summary>
        Public Property Barcode As String
            Get
                Return If(Items.Count = 1, Items.First(), Nothing)
            End Get
            Set(value As String)
                If Not String.IsNullOrWhiteSpace(value) Then Items.Add(value.Trim())
            End Set
        End Property

        ''' <summary>
        ''' The checks run in order: AllItems first, then the barcode list, then the group. Once a
        ''' rule has any barcode, GroupID is ignored, even when the item's group would match.
        ''' </summary>
        Public Function Matches(itemBarcode As String, itemGroup As Integer?) As Boolean
            If AllItems Then Return True
            If Items.Count > 0 Then Return Not String.IsNullOrEmpty(itemBarcode) AndAlso Items.Contains(itemBarcode)
            Return GroupID.HasValue AndAlso itemGroup.HasValue AndAlso GroupID.Value = itemGroup.Value
        End Function

        ''' <summary>
        ''' A lower value means a narrower rule: 0 for a barcode list, 1 for a group and 2 for all
        ''' items. EvaluateInvoice sorts it ascending, so narrower rules go first when priorities
        ''' are equal.
        ''' </summary>
        Public ReadOnly Property Specificity As Integer
            Get
                Return If(AllItems, 2, If(Items.Count > 0, 0, 1))
            End Get
        End Property
    End Class

    Public NotInheritable Class Line
        Public Property Key As Integer
        Public Property Barcode As String
        Public Property GroupID As Integer?
        Public Property Qty As Decimal
        Public Property UnitPrice As Decimal
    End Class

    ''' <summary>
    ''' Discount is a money amount for the whole line. FreeQty is filled only by free-item tiers.
    ''' Ignored counts the other rules that also applied.
    ''' </summary>
    Public NotInheritable Class Result
        Public Property RuleID As Integer
        Public Property Discount As Decimal
        Public Property FreeQty As Decimal
        Public Property Label As String = ""
        Public Property Ignored As Integer
    End Class

    ''' <summary>
    ''' The names are in TierType order 1 to 4, so the index is TierType minus 1.
    ''' </summary>
    Public Shared ReadOnly TierTypeNames() As String = {"سعر الحبة", "خصم نسبة %", "حبات مجانية", "X حبة بسعر"}

    ''' <summary>
    ''' تقييم فاتورة كاملة: لكل سطر عرض واحد على الأكثر، تُجرَّب العروض حسب الأولوية
    ''' ثم الخصوصية ثم الرقم.
    ''' </summary>
    Public Shared Function EvaluateInvoice(rules As IEnumerable(Of Rule),
                                           lines As IEnumerable(Of Line),
                                           Optional reasons As Dictionary(Of Integer, String) = Nothing) As Dictionary(Of Integer, Result)
        Dim dic As New Dictionary(Of Integer, Result)()
        If rules Is Nothing OrElse lines Is Nothing Then Return dic
        ' Lines with no barcode or with a non-positive quantity or price never take part. This
        ' also keeps the divisions by total in Combined away from zero.
        Dim pool = lines.Where(Function(l) l IsNot Nothing AndAlso l.Qty > 0 AndAlso l.UnitPrice > 0 AndAlso Not String.IsNullOrEmpty(l.Barcode)).ToList()

        ' Rules without tiers are dropped. The rest are sorted by Priority descending, then
        ' Specificity ascending, then RuleID ascending, which makes the order deterministic when
        ' rules tie.
        Dim ordered = rules.Where(Function(r) r IsNot Nothing AndAlso r.Tiers.Count > 0).OrderByDescending(Function(r) r.Priority).ThenBy(Function(r) r.Specificity).ThenBy(Function(r) r.RuleID).ToList()
        ' Holds the keys of lines already claimed, so a lower-ranked rule never sees them.
        Dim usedLines As New HashSet(Of Integer)()

        For Each offer In ordered
            Dim g = pool.Where(Function(l) Not usedLines.Contains(l.Key) AndAlso offer.Matches(l.Barcode, l.GroupID)).ToList()
            If g.Count = 0 Then Continue For

            If offer.QtyMode = 2 Then
                ' تجميع على مستوى الفاتورة: شريحة واحدة للمجموع بكل الأصناف المطابقة للعرض.
                Dim total = g.Sum(Function(l) l.Qty)
                ' Tiers are tried in list order and the first one that covers the quantity wins.
                ' This makes the tier order from Load matter when tiers overlap.
                Dim offerTier = offer.Tiers.FirstOrDefault(Function(s) s.Covers(total))
                If offerTier Is Nothing Then Continue For
                Dim discounts = Combined(offer, offerTier, g, total)
                ' If the combined discount is zero, the lines stay unclaimed and a lower-ranked
                ' rule may still take them.
                If discounts.Values.Sum(Function(v) v(0)) <= 0D Then Continue For
                Dim desc = Describe(offer, offerTier, discounts.Values.Sum(Function(v) v(1))) & UiText.T(" — مجمّع على ") & total.ToString("0.###") & UiText.T(" حبة")
                For Each ln In g
                    ' Every matching line is claimed, even one whose share is zero, so no later
                    ' rule can apply to it.
                    usedLines.Add(ln.Key)
                    Dim dv = discounts(ln.Key)
                    If dv(0) > 0D Then
                        dic(ln.Key) = New Result() With {.RuleID = offer.RuleID, .Discount = dv(0), .FreeQty = dv(1), .Label = "عرض «" & offer.Name & "»: " & desc}
                    End If
                Next
            Else
                ' على مستوى السطر: شريحة واحدة لكل صف.
                For Each l In g
                    Dim offerTier = offer.Tiers.FirstOrDefault(Function(s) s.Covers(l.Qty))
                    ' A line-level rule claims a line only when it yields a positive discount.
                    ' Otherwise the line stays open to later rules.
                    If offerTier Is Nothing Then Continue For
                    Dim free = 0D
                    Dim disc = OneLine(offer, offerTier, l, free)
                    If disc <= 0D Then Continue For
                    usedLines.Add(l.Key)
                    dic(l.Key) = New Result() With {
                        .RuleID = offer.RuleID,
                        .Discount = disc,
                        .FreeQty = free,
                        .Label = UiText.T("عرض «") & offer.Name & "»: " & Describe(offer, offerTier, free)
                    }
                Next
            End If
        Next

        ' شفافية التكديس: كم عرضاً آخر كان سارياً على هذا الصنف.
        For Each entry In dic
            ' Each key in dic came from pool, so First always finds the line.
            Dim ln = pool.First(Function(x) x.Key = entry.Key)
            ' Counts the other rules that match this item and have a tier covering its quantity.
            ' For combined rules, the quantity is the total over the whole pool, not just the
            ' unclaimed lines. Whether such a rule would have given a positive discount is not
            ' checked.
            Dim ignored = ordered.AsEnumerable().Count(Function(r) r.RuleID <> entry.Value.RuleID AndAlso r.Matches(ln.Barcode, ln.GroupID) AndAlso
                                                    r.Tiers.Any(Function(t) t.Covers(If(r.QtyMode = 2,
                                                        pool.Where(Function(x) r.Matches(x.Barcode, x.GroupID)).Sum(Function(x) x.Qty), ln.Qty))))
            If ignored > 0 Then
                entry.Value.Ignored = ignored
                ' The label shows the total number of applicable offers, the winner included; for
                ' example, 2 ignored gives 3.
                entry.Value.Label &= UiText.T(" — الأعلى أولوية من ") & (ignored + 1) & UiText.T(" عروض")
            End If
        Next

        If reasons IsNot Nothing Then
            ' This loop uses the raw lines, so lines filtered out of pool also get a reason.
            ' WhyNot checks quantity and price first for that case.
            For Each l In lines.Where(Function(x) x IsNot Nothing AndAlso Not dic.ContainsKey(x.Key))
                reasons(l.Key) = WhyNot(ordered, l, pool)
            Next
        End If
        Return dic
    End Function

    Public Shared Function Evaluate(rules As IEnumerable(Of Rule), barcode As String,
                                    groupId As Integer?, qty As Decimal, unitPrice As Decimal) As Result
        ' Wraps one item as a single-line invoice with key 0 and returns that line's result, or
        ' Nothing.
        Dim d = EvaluateInvoice(rules, New Line() {New Line() With {.Key = 0, .Barcode = barcode, .GroupID = groupId, .Qty = qty, .UnitPrice = unitPrice}}, Nothing)
        Return If(d.ContainsKey(0), d(0), Nothing)
    End Function

    ''' <summary>شريحة عرض واحدة على سطر واحد (بما فيها الخصم على حبات مجانية).</summary>
    Private Shared Function OneLine(offer As Rule, offerTier As Tier, l As Line, ByRef free As Decimal) As Decimal
        Dim lineGross = l.Qty * l.UnitPrice
        Dim disc As Decimal = 0D
        Select Case offerTier.TierType
            Case 1
                ' Reprices every unit when the new price is lower. For example, 4 units at 25 with
                ' a tier price of 20 give 4 × 5 = 20.
                disc = If(offerTier.Value < l.UnitPrice, l.Qty * (l.UnitPrice - offerTier.Value), 0D)
            Case 2
                ' Example with PercentScope 2: FromQty 3, Qty 5, price 20, 10%. That gives discountedQty = 5
                ' - 2 = 3 and a discount of 3 × 20 × 0.10 = 6.
                Dim discountedQty = If(offer.PercentScope = 2, Math.Max(0D, l.Qty - (offerTier.FromQty - 1D)), l.Qty)
                disc = discountedQty * l.UnitPrice * offerTier.Value / 100D
            Case 3
                ' For example, FromQty 3, Value 1 and Qty 7 give Floor(7/3) × 1 = 2 free units.
                ' The free count is capped at the line quantity.
                free = Math.Min(Math.Floor(l.Qty / offerTier.FromQty) * offerTier.Value, l.Qty)
                disc = free * l.UnitPrice
            Case 4
                ' Only complete groups count. For example, 7 units at 400 with "3 for 1000" give 2
                ' × (1200 − 1000) = 400.
                disc = Math.Floor(l.Qty / offerTier.FromQty) * (offerTier.FromQty * l.UnitPrice - offerTier.Value)
        End Select
        ' The discount is clamped between zero and the line total. This keeps a tier price above
        ' the unit price from adding to the bill.
        Return Math.Max(0D, Math.Min(disc, lineGross))
    End Function

    ''' <summary>توزيع خصم شريحة مجمّعة على الأسطر المطابقة. كل سطر: (قيمة الخصم، الكمية المجانية).</summary>
    Private Shared Function Combined(offer As Rule, offerTier As Tier, pool As List(Of Line), total As Decimal) As Dictionary(Of Integer, Decimal())
        ' Each line gets a two-element array: index 0 holds the discount and index 1 holds the
        ' free quantity.
        Dim shares As New Dictionary(Of Integer, Decimal())
        For Each ln In pool
            shares(ln.Key) = New Decimal(1) {}
        Next
        Dim subtotal = pool.Sum(Function(l) l.Qty * l.UnitPrice)

        Select Case offerTier.TierType
            Case 1
                For Each ln In pool
                    shares(ln.Key)(0) = ln.Qty * Math.Max(0D, ln.UnitPrice - offerTier.Value)
                Next

            Case 2
                ' The same fraction is applied to every line. For example, total 5 with FromQty 3
                ' gives (5 − 2) / 5 = 0.6 of each line's value, which is discounted at the tier
                ' percent.
                Dim factor = If(offer.PercentScope = 2,
                                Math.Max(0D, total - (offerTier.FromQty - 1D)) / total, 1D)
                For Each ln In pool
                    shares(ln.Key)(0) = ln.Qty * ln.UnitPrice * factor * offerTier.Value / 100D
                Next

            Case 3
                Dim totalFree = Math.Min(Math.Floor(total / offerTier.FromQty) * offerTier.Value, total)
                If offer.FreeFrom = 2 Then
                    ' المجاني من الأرخص أولاً.
                    Dim r = totalFree
                    ' Ties in price are broken by Key, so the result does not depend on the order
                    ' of the lines.
                    For Each ln In pool.OrderBy(Function(x) x.UnitPrice).ThenBy(Function(x) x.Key)
                        If r <= 0D Then Exit For
                        Dim take = Math.Min(r, ln.Qty)
                        shares(ln.Key)(1) = take
                        r -= take
                    Next
                Else
                    ' نسبي: لكل سطر أرضية حصته العادلة، ثم الباقي للأكبر كسراً فالأكبر كمية.
                    Dim exact As New Dictionary(Of Integer, Decimal)()
                    Dim assigned = 0D
                    For Each ln In pool
                        ' For example, 2 free units over quantities 3 and 2 (total 5) give exact
                        ' shares of 1.2 and 0.8. The floors are 1 and 0, which leaves 1 unit over.
                        exact(ln.Key) = totalFree * ln.Qty / total
                        shares(ln.Key)(1) = Math.Min(ln.Qty, Math.Floor(exact(ln.Key)))
                        assigned += shares(ln.Key)(1)
                    Next
                    Dim leftover = totalFree - assigned
                    ' The leftover goes first to the largest fractional part. In the example
                    ' above, the 0.8 line gets the remaining unit, so the result is 1 and 1.
                    For Each ln In pool.OrderByDescending(Function(x) exact(x.Key) - Math.Floor(exact(x.Key))).ThenByDescending(Function(x) x.Qty).ThenBy(Function(x) x.Key)
                        If leftover <= 0D Then Exit For
                        ' Each step gives at most one unit, and never more than the line has left
                        ' that is not already free.
                        Dim add = Math.Min(Math.Min(1D, leftover), ln.Qty - shares(ln.Key)(1))
                        shares(ln.Key)(1) += add
                        leftover -= add
                    Next
                End If
                For Each ln In pool
                    ' A free unit is worth that line's own unit price, so under the proportional
                    ' mode the discount depends on which lines got the units.
                    shares(ln.Key)(0) = shares(ln.Key)(1) * ln.UnitPrice
                Next

            Case 4
                ' X حبة بسعر جديد: خصم المجموعات يوزَّع على الأسطر بنسبة قيمتها.
                Dim groups = Math.Floor(total / offerTier.FromQty)
                ' A group is priced at FromQty times the average unit price. For example, 2 units
                ' at 500 plus 1 at 200 give a subtotal of 1200 over 3 units. With "3 for 1000" the
                ' discount is 1200 − 1000 = 200, split as about 166.67 and 33.33.
                Dim groupPay = offerTier.FromQty * (subtotal / total)
                Dim discount = groups * groupPay - groups * offerTier.Value
                If discount > 0D AndAlso subtotal > 0D Then
                    For Each ln In pool
                        shares(ln.Key)(0) = discount * (ln.Qty * ln.UnitPrice) / subtotal
                    Next
                End If
        End Select

        For Each ln In pool
            ' Clamps each share to the range from zero to its line total, just as OneLine does.
            shares(ln.Key)(0) = Math.Max(0D, Math.Min(shares(ln.Key)(0), ln.Qty * ln.UnitPrice))
        Next
        Return shares
    End Function

    Private Shared Function Describe(offer As Rule, offerTier As Tier, free As Decimal) As String
        Select Case offerTier.TierType
            Case 1 : Return UiText.T("سعر الحبة ") & offerTier.Value.ToString("0.###")
            ' With PercentScope 2 the text shows FromQty − 1, which is the count of units that are
            ' not discounted.
            Case 2 : Return UiText.T("خصم ") & offerTier.Value.ToString("0.##") & "%" & If(offer.PercentScope = 2, UiText.T(" على ما فوق ") & (offerTier.FromQty - 1D).ToString("0.###"), "")
            ' The free quantity comes from the caller, so the label in combined mode shows the
            ' total across all lines.
            Case 3 : Return free.ToString("0.###") & UiText.T(" حبة مجاناً")
            Case 4 : Return offerTier.FromQty.ToString("0.###") & UiText.T(" بسعر ") & offerTier.Value.ToString("0.###")
            Case Else : Return ""
        End Select
    End Function

    ''' <summary>لماذا لم يُوجَّه العرض إلى هذا السطر.</summary>
    Private Shared Function WhyNot(ordered As List(Of Rule), l As Line, valid As List(Of Line)) As String
        ' Quantity and price are checked before the rules, matching the filter that built pool.
        If l.Qty <= 0D Then Return UiText.T("الكمية صفر")
        If l.UnitPrice <= 0D Then Return UiText.T("سعر السطر صفر")
        If ordered.Count = 0 Then Return UiText.T("لا عروض سارية الآن لهذا الفرع/المستودع")
        Dim gr = ordered.Where(Function(r) r.Matches(l.Barcode, l.GroupID)).ToList()
        If gr.Count = 0 Then Return UiText.T("لا عرض ساري على الصنف ولا على مجموعته (") & (If(l.GroupID.HasValue, l.GroupID.Value.ToString(), UiText.T("بلا مجموعة"))) & ")"
        Dim reasons As New List(Of String)()
        For Each r In gr
            ' Mirrors EvaluateInvoice: combined rules are judged on the total over all valid
            ' matching lines, line rules on this line's own quantity.
            Dim eval = If(r.QtyMode = 2, valid.Where(Function(x) r.Matches(x.Barcode, x.GroupID)).Sum(Function(x) x.Qty), l.Qty)
            If Not r.Tiers.Any(Function(t) t.Covers(eval)) Then
                reasons.Add("«" & r.Name & UiText.T("»: الكمية ") & eval.ToString("0.###") & UiText.T(" خارج الشرائح (أوّلها ") & r.Tiers.Min(Function(t) t.FromQty).ToString("0.###") & ")")
            Else
                ' A covering tier with no result means either a zero discount at this price or a
                ' line claimed by an earlier rule. The two cases are not told apart.
                reasons.Add("«" & r.Name & UiText.T("»: لا خصم بسعر ") & l.UnitPrice.ToString("0.###") & UiText.T(" أو سطر أخذه عرض أعلى أولوية"))
            End If
        Next
        Return String.Join(UiText.T("؛ "), reasons)
    End Function

    Public Shared Function Load(branchId As Integer?, storeId As Integer?) As List(Of Rule)
        Dim loaded As New List(Of Rule)()
        Try
            Using con As New SqlConnection(Connection.ConStr)
                ' OBJECT_ID yields NULL when the procedure does not exist, so the load returns an
                ' empty list instead of failing.
                Using cmd As New SqlCommand("SELECT OBJECT_ID(N'dbo.SP_Offer_ActiveRules', N'P')", con)
                    con.Open()
                    If IsDBNull(cmd.ExecuteScalar()) Then Return loaded
                    ' The same command and open connection are reused to run the procedure.
                    cmd.CommandText = "dbo.SP_Offer_ActiveRules"
                    cmd.CommandType = CommandType.StoredProcedure
                    ' Zero, negative or missing IDs are sent as NULL.
                    cmd.Parameters.AddWithValue("@BranchID", If(branchId.HasValue AndAlso branchId.Value > 0, CObj(branchId.Value), DBNull.Value))
                    cmd.Parameters.AddWithValue("@StoreID", If(storeId.HasValue AndAlso storeId.Value > 0, CObj(storeId.Value), DBNull.Value))
                    Dim byId As New Dictionary(Of Integer, Rule)()
                    Using r = cmd.ExecuteReader()
                        While r.Read()
                            Dim offer = New Rule() With {
                                .RuleID = Convert.ToInt32(r("RuleID")),
                                .Name = Convert.ToString(r("Name"))
                            }
                            offer.GroupID = If(IsDBNull(r("GroupID")), CType(Nothing, Integer?), Convert.ToInt32(r("GroupID")))
                            ' AllItems, QtyMode, FreeFrom and Barcode are read only when the
                            ' result set has those columns, with defaults otherwise. Priority and
                            ' PercentScope must always be present.
                            offer.AllItems = HasColumn(r, "AllItems") AndAlso Not IsDBNull(r("AllItems")) AndAlso Convert.ToBoolean(r("AllItems"))
                            offer.QtyMode = If(HasColumn(r, "QtyMode"), Convert.ToInt32(r("QtyMode")), 1)
                            offer.FreeFrom = If(HasColumn(r, "FreeFrom"), Convert.ToInt32(r("FreeFrom")), 1)
                            offer.Priority = Convert.ToInt32(r("Priority"))
                            offer.PercentScope = Convert.ToInt32(r("PercentScope"))
                            If HasColumn(r, "Barcode") AndAlso Not IsDBNull(r("Barcode")) Then offer.Barcode = Convert.ToString(r("Barcode"))
                            loaded.Add(offer)
                            byId(offer.RuleID) = offer
                        End While
                        ' The second result set holds tiers. Rows for unknown RuleIDs are skipped,
                        ' and tiers keep the row order, which decides which overlapping tier wins.
                        If r.NextResult() Then
                            While r.Read()
                                Dim owner As Rule = Nothing
                                If byId.TryGetValue(Convert.ToInt32(r("RuleID")), owner) Then
                                    owner.Tiers.Add(New Tier() With {
                                        .FromQty = Convert.ToDecimal(r("FromQty")),
                                        .ToQty = If(IsDBNull(r("ToQty")), CType(Nothing, Decimal?), Convert.ToDecimal(r("ToQty"))),
                                        .TierType = Convert.ToInt32(r("TierType")),
                                        .Value = Convert.ToDecimal(r("Value"))
                                    })
                                End If
                            End While
                        End If
                        ' The third result set adds trimmed barcodes to each rule's item set.
                        If r.NextResult() Then
                            While r.Read()
                                Dim owner As Rule = Nothing
                                If byId.TryGetValue(Convert.ToInt32(r("RuleID")), owner) Then owner.Items.Add(Convert.ToString(r("Barcode")).Trim())
                            End While
                        End If
                    End Using
                End Using
            End Using
        Catch ex As Exception
            ' Any exception is passed to Log_Error, and the method returns whatever rules were
            ' built before the failure.
            PublicFunctions.Log_Error("OfferEngine", "Load", ex)
        End Try
        Return loaded
    End Function

    ''' <summary>
    ''' Scans the reader's column names case-insensitively. It is called for each row, so the cost
    ''' grows with the column count.
    ''' </summary>
    Private Shared Function HasColumn(r As SqlDataReader, name As String) As Boolean
        For c = 0 To r.FieldCount - 1
            If String.Equals(r.GetName(c), name, StringComparison.OrdinalIgnoreCase) Then Return True
        Next
        Return False
    End Function

End Class
