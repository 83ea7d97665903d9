' Stand-in for SQL Server (not the real product): turns T-SQL queries and expressions (ScriptDom trees)
' into SQLite SQL, and works out the T-SQL type of each result column.
Imports Microsoft.SqlServer.TransactSql.ScriptDom

Public Class Source
    Public [Alias] As String, Table As String, Columns As List(Of ColumnInfo)
    Public ApplySql As String   ' for APPLY: the derived query, its columns read through scalar subqueries
End Class

Public Class Emitted
    Public Sql As String
    Public Columns As New List(Of ColumnInfo)
    Public Assign As New List(Of SelectSetVariable)
    Public SqlNames As New List(Of String)
End Class

Public Class Gen
    Public Eng As Engine, Sc As Scope
    Public Params As New Dictionary(Of String, Object)
    Private ReadOnly Frames As New List(Of List(Of Source))
    Private ReadOnly Types As New Dictionary(Of TSqlFragment, SqlType)
    Private ExtraWhere As New List(Of String)

    Public Sub New(eng As Engine, sc As Scope)
        Me.Eng = eng : Me.Sc = sc
    End Sub

    Public Shared Function Q(name As String) As String
        Return "[" & name.Replace("]", "]]") & "]"
    End Function
    Public Shared Function Lit(s As String) As String
        Return "'" & s.Replace("'", "''") & "'"
    End Function

    Public Function Param(key As String, value As Object) As String
        Dim k = "@" & key.TrimStart("@"c).ToLowerInvariant()
        Params(k) = Conv.ToDb(value)
        Return k
    End Function

    ' ---------------- queries ----------------
    Public Function Query(qe As QueryExpression, Optional inner As Boolean = False) As Emitted
        Dim e As Emitted
        Select Case True
            Case TypeOf qe Is QuerySpecification
                e = Spec(CType(qe, QuerySpecification))
            Case TypeOf qe Is QueryParenthesisExpression
                e = Query(CType(qe, QueryParenthesisExpression).QueryExpression, inner)
                If qe.OrderByClause IsNot Nothing OrElse qe.OffsetClause IsNot Nothing Then e.Sql = "SELECT * FROM (" & e.Sql & ")"
            Case Else
                Dim b = CType(qe, BinaryQueryExpression)
                Dim l = Query(b.FirstQueryExpression, True), r = Query(b.SecondQueryExpression, True)
                Dim op = SetOperator(b.BinaryQueryExpressionType, b.All)
                e = New Emitted With {.Sql = Member(l.Sql) & " " & op & " " & Member(r.Sql), .SqlNames = l.SqlNames}
                For i = 0 To l.Columns.Count - 1
                    e.Columns.Add(New ColumnInfo(l.Columns(i).Name, If(i < r.Columns.Count, Wider(l.Columns(i).Type, r.Columns(i).Type), l.Columns(i).Type)))
                Next
        End Select
        If Not TypeOf qe Is QuerySpecification Then e.Sql &= OrderAndLimit(qe.OrderByClause, qe.OffsetClause, Nothing)
        Return e
    End Function

    Private Shared Function Member(sql As String) As String
        If sql.Contains(" LIMIT ") OrElse sql.Contains(" ORDER BY ") Then Return "SELECT * FROM (" & sql & ")"
        Return sql
    End Function

    Private Shared Function SetOperator(t As BinaryQueryExpressionType, all As Boolean) As String
        Select Case t
            Case BinaryQueryExpressionType.Except : Return "EXCEPT"
            Case BinaryQueryExpressionType.Intersect : Return "INTERSECT"
            Case Else : Return If(all, "UNION ALL", "UNION")
        End Select
    End Function

    Private Function OrderAndLimit(ob As OrderByClause, off As OffsetClause, top As TopRowFilter) As String
        Dim sb As New StringBuilder
        If ob IsNot Nothing Then
            sb.Append(" ORDER BY ").Append(String.Join(", ", ob.OrderByElements.Select(Function(o) Expr(o.Expression) & If(o.SortOrder = SortOrder.Descending, " DESC", ""))))
        End If
        ' A TOP with PERCENT emits no LIMIT here, so every row comes back unless an OFFSET clause
        ' is present. SQL Server returns only that percentage of rows.
        If top IsNot Nothing AndAlso Not top.Percent Then
            sb.Append(" LIMIT ").Append(Expr(top.Expression))
        ElseIf off IsNot Nothing Then
            sb.Append(" LIMIT ").Append(If(off.FetchExpression Is Nothing, "-1", Expr(off.FetchExpression))).Append(" OFFSET ").Append(Expr(off.OffsetExpression))
        End If
        Return sb.ToString()
    End Function

    Public Function Spec(qs As QuerySpecification) As Emitted
        Dim e As New Emitted
        Dim saveWhere = ExtraWhere
        ExtraWhere = New List(Of String)
        Frames.Add(New List(Of Source))
        Try
            Dim from = ""
            If qs.FromClause IsNot Nothing Then from = " FROM " & String.Join(", ", qs.FromClause.TableReferences.Select(Function(t) TableRef(t)))
            Dim items As New List(Of String)
            For Each el In qs.SelectElements
                Select Case True
                    Case TypeOf el Is SelectStarExpression
                        Dim st = CType(el, SelectStarExpression)
                        Dim qual = If(st.Qualifier Is Nothing, Nothing, st.Qualifier.Identifiers.Last().Value)
                        For Each s In Frames.Last()
                            If qual IsNot Nothing AndAlso Not s.Alias.Equals(qual, StringComparison.OrdinalIgnoreCase) Then Continue For
                            For Each c In s.Columns
                                items.Add(ColumnSql(s, c.Name) & " AS " & Q(c.Name))
                                e.Columns.Add(New ColumnInfo(c.Name, c.Type))
                                e.SqlNames.Add(c.Name)
                            Next
                        Next
                    Case TypeOf el Is SelectScalarExpression
                        Dim ss = CType(el, SelectScalarExpression)
                        Dim sql = Expr(ss.Expression)
                        Dim name = If(ss.ColumnName IsNot Nothing, ss.ColumnName.Value, If(TypeOf ss.Expression Is ColumnReferenceExpression, CType(ss.Expression, ColumnReferenceExpression).MultiPartIdentifier?.Identifiers.Last().Value, ""))
                        Dim sqlName = If(String.IsNullOrEmpty(name), "c" & (items.Count + 1), name)
                        items.Add(sql & " AS " & Q(sqlName))
                        e.SqlNames.Add(sqlName)
                        e.Columns.Add(New ColumnInfo(If(name, ""), TypeOfExpr(ss.Expression)))
                    Case TypeOf el Is SelectSetVariable
                        Dim sv = CType(el, SelectSetVariable)
                        items.Add(Expr(sv.Expression) & " AS " & Q("c" & (items.Count + 1)))
                        e.SqlNames.Add("c" & items.Count)
                        e.Assign.Add(sv)
                        e.Columns.Add(New ColumnInfo(sv.Variable.Name, TypeOfExpr(sv.Expression)))
                End Select
            Next
            Dim sb As New StringBuilder("SELECT ")
            If qs.UniqueRowFilter = UniqueRowFilter.Distinct Then sb.Append("DISTINCT ")
            sb.Append(String.Join(", ", items)).Append(from)
            Dim conds As New List(Of String)
            If qs.WhereClause IsNot Nothing Then conds.Add(Bool(qs.WhereClause.SearchCondition))
            conds.AddRange(ExtraWhere)
            If conds.Count > 0 Then sb.Append(" WHERE ").Append(String.Join(" AND ", conds.Select(Function(c) "(" & c & ")")))
            If qs.GroupByClause IsNot Nothing Then
                ' Each grouping specification is cast to a plain expression, so ROLLUP, CUBE and
                ' GROUPING SETS fail with an invalid cast. SQL Server groups by them.
                sb.Append(" GROUP BY ").Append(String.Join(", ", qs.GroupByClause.GroupingSpecifications.Select(Function(g) Expr(CType(g, ExpressionGroupingSpecification).Expression))))
            End If
            If qs.HavingClause IsNot Nothing Then sb.Append(" HAVING ").Append(Bool(qs.HavingClause.SearchCondition))
            sb.Append(OrderAndLimit(qs.OrderByClause, qs.OffsetClause, qs.TopRowFilter))
            e.Sql = sb.ToString()
        Finally
            Frames.RemoveAt(Frames.Count - 1)
            ExtraWhere = saveWhere
        End Try
        Return e
    End Function

    Private Function ColumnSql(s As Source, col As String) As String
        If s.ApplySql IsNot Nothing Then Return "(SELECT " & Q(col) & " FROM (" & s.ApplySql & ") LIMIT 1)"
        Return Q(s.Alias) & "." & Q(col)
    End Function

    ' ---------------- FROM ----------------
    Public Sub PushFrame()
        Frames.Add(New List(Of Source))
    End Sub
    Public Sub PopFrame()
        Frames.RemoveAt(Frames.Count - 1)
    End Sub
    Public Function SourceAliases() As List(Of String)
        Return Frames.Last().Select(Function(x) x.Alias).ToList()
    End Function
    Public Function SourceColumns(als As String) As List(Of ColumnInfo)
        Return Frames.Last().First(Function(x) x.Alias.Equals(als, StringComparison.OrdinalIgnoreCase)).Columns
    End Function
    Public Function WhereExtras() As List(Of String)
        Return ExtraWhere
    End Function

    Public Function AddSource(als As String, table As String, cols As List(Of ColumnInfo)) As Source
        If Frames.Count = 0 Then Frames.Add(New List(Of Source))
        Dim s As New Source With {.Alias = als, .Table = table, .Columns = If(cols, New List(Of ColumnInfo))}
        Frames.Last().Add(s)
        Return s
    End Function

    Public Function TableRef(t As TableReference) As String
        Select Case True
            Case TypeOf t Is NamedTableReference
                Dim n = CType(t, NamedTableReference)
                Dim name = n.SchemaObject.BaseIdentifier.Value
                Dim als = If(n.Alias?.Value, name)
                Dim v = Eng.Virtual(n.SchemaObject)
                If v IsNot Nothing Then
                    AddSource(als, Nothing, v.Columns)
                    Return "(" & v.Sql & ") AS " & Q(als)
                End If
                Dim real = Eng.ResolveTable(name)
                Dim cols = Eng.TableColumns(real)
                If cols.Count = 0 Then Throw New SqlError(208, "Invalid object name '" & name & "'.", 16)
                AddSource(als, real, cols)
                Return Q(real) & If(n.Alias Is Nothing, "", " AS " & Q(als))
            Case TypeOf t Is VariableTableReference
                Dim v = CType(t, VariableTableReference)
                Dim real = Sc.TableVar(v.Variable.Name)
                Dim als = If(v.Alias?.Value, real)
                AddSource(als, real, Eng.TableColumns(real))
                Return Q(real) & " AS " & Q(als)
            Case TypeOf t Is QueryDerivedTable
                Dim d = CType(t, QueryDerivedTable)
                Dim e = Query(d.QueryExpression, True)
                Dim cols = Renamed(e.Columns, d.Columns)
                AddSource(d.Alias.Value, Nothing, cols)
                Return "(" & Realias(e, cols, d.Columns) & ") AS " & Q(d.Alias.Value)
            Case TypeOf t Is InlineDerivedTable
                Dim d = CType(t, InlineDerivedTable)
                Dim names = d.Columns.Select(Function(c) c.Value).ToList()
                Dim rows As New List(Of String)
                Dim cols As New List(Of ColumnInfo)
                For Each rv In d.RowValues
                    Dim vals = rv.ColumnValues.Select(Function(x, i) Expr(x) & " AS " & Q(names(i))).ToList()
                    If cols.Count = 0 Then cols = rv.ColumnValues.Select(Function(x, i) New ColumnInfo(names(i), TypeOfExpr(x))).ToList()
                    rows.Add("SELECT " & String.Join(", ", vals))
                Next
                AddSource(d.Alias.Value, Nothing, cols)
                Return "(" & String.Join(" UNION ALL ", rows) & ") AS " & Q(d.Alias.Value)
            Case TypeOf t Is SchemaObjectFunctionTableReference
                Dim f = CType(t, SchemaObjectFunctionTableReference)
                Dim name = f.SchemaObject.BaseIdentifier.Value
                Dim als = If(f.Alias?.Value, name)
                Dim e = Eng.TableFunction(name, f.Parameters.Select(Function(p) Expr(p)).ToList(), Me)
                AddSource(als, Nothing, e.Columns)
                Return "(" & e.Sql & ") AS " & Q(als)
            Case TypeOf t Is QualifiedJoin
                Dim j = CType(t, QualifiedJoin)
                Dim a = TableRef(j.FirstTableReference), b = TableRef(j.SecondTableReference)
                Dim kind = "JOIN"
                Select Case j.QualifiedJoinType
                    Case QualifiedJoinType.LeftOuter : kind = "LEFT JOIN"
                    Case QualifiedJoinType.RightOuter : kind = "RIGHT JOIN"
                    Case QualifiedJoinType.FullOuter : kind = "FULL JOIN"
                End Select
                Return a & " " & kind & " " & b & " ON " & Bool(j.SearchCondition)
            Case TypeOf t Is UnqualifiedJoin
                Dim j = CType(t, UnqualifiedJoin)
                Dim a = TableRef(j.FirstTableReference)
                If j.UnqualifiedJoinType = UnqualifiedJoinType.CrossJoin Then Return a & " CROSS JOIN " & TableRef(j.SecondTableReference)
                Dim fx = TryCast(j.SecondTableReference, SchemaObjectFunctionTableReference)
                If fx IsNot Nothing AndAlso fx.SchemaObject.BaseIdentifier.Value.Equals("nodes", StringComparison.OrdinalIgnoreCase) Then
                    ' xml.nodes(path) as the rows of json_each over the matching elements; its column reads json_each's value
                    Dim ids = fx.SchemaObject.Identifiers
                    Dim target As New ColumnReferenceExpression With {.MultiPartIdentifier = New MultiPartIdentifier}
                    For Each id In ids.Take(ids.Count - 1) : target.MultiPartIdentifier.Identifiers.Add(id) : Next
                    Dim src = "json_each(tsql_xml_nodes(" & Expr(target) & ", " & Expr(fx.Parameters(0)) & ")) AS " & Q(fx.Alias.Value)
                    AddSource(fx.Alias.Value, XmlNodes, New List(Of ColumnInfo) From {New ColumnInfo(fx.Columns(0).Value, SqlType.Of("xml", -1))})
                    ' For OUTER APPLY, LEFT JOIN ... ON 1 keeps outer rows that have no matching
                    ' nodes. For CROSS APPLY, a plain JOIN drops those rows.
                    Return a & If(j.UnqualifiedJoinType = UnqualifiedJoinType.CrossApply, " JOIN " & src, " LEFT JOIN " & src & " ON 1")
                End If
                Dim d = TryCast(j.SecondTableReference, QueryDerivedTable)
                ' APPLY works here only on xml nodes() or a derived query, and any other right
                ' side throws. SQL Server also applies table-valued functions.
                If d Is Nothing Then Throw New SqlError(8000, "APPLY of " & j.SecondTableReference.GetType().Name & " is not supported by the stand-in")
                Dim e = Query(d.QueryExpression, True)
                Dim cols = Renamed(e.Columns, d.Columns)
                Dim sql = Realias(e, cols, d.Columns)
                Dim s = AddSource(d.Alias.Value, Nothing, cols)
                s.ApplySql = sql
                ' An applied derived query adds no rows here. Each of its columns is read through
                ' a LIMIT 1 subquery, so only its first row per outer row is seen. CROSS APPLY
                ' adds an EXISTS filter. SQL Server returns one joined row per row of the applied
                ' query.
                If j.UnqualifiedJoinType = UnqualifiedJoinType.CrossApply Then ExtraWhere.Add("EXISTS (" & sql & ")")
                Return a
            Case TypeOf t Is JoinParenthesisTableReference
                Return "(" & TableRef(CType(t, JoinParenthesisTableReference).Join) & ")"
            Case Else
                ' Any FROM item not matched above throws error 8000 instead of being run as SQL
                ' Server would.
                Throw New SqlError(8000, "FROM item " & t.GetType().Name & " is not supported by the stand-in")
        End Select
    End Function

    Private Shared Function Renamed(cols As List(Of ColumnInfo), names As IList(Of Identifier)) As List(Of ColumnInfo)
        If names Is Nothing OrElse names.Count = 0 Then Return cols
        Return cols.Select(Function(c, i) New ColumnInfo(If(i < names.Count, names(i).Value, c.Name), c.Type)).ToList()
    End Function
    Private Shared Function Realias(e As Emitted, cols As List(Of ColumnInfo), names As IList(Of Identifier)) As String
        If names Is Nothing OrElse names.Count = 0 Then Return e.Sql
        Return "SELECT " & String.Join(", ", cols.Select(Function(c, i) Q(e.SqlNames(i)) & " AS " & Q(c.Name))) & " FROM (" & e.Sql & ")"
    End Function

    Private Function FindColumn(qual As String, col As String, ByRef type As SqlType) As Source
        For f = Frames.Count - 1 To 0 Step -1
            For Each s In Frames(f)
                If qual IsNot Nothing AndAlso Not s.Alias.Equals(qual, StringComparison.OrdinalIgnoreCase) Then Continue For
                Dim c = s.Columns.FirstOrDefault(Function(x) x.Name.Equals(col, StringComparison.OrdinalIgnoreCase))
                If c IsNot Nothing Then type = c.Type : Return s
                If qual IsNot Nothing Then Return s
            Next
        Next
        Return Nothing
    End Function

    ' ---------------- expressions ----------------
    Public Function Expr(e As ScalarExpression) As String
        Select Case True
            Case e Is Nothing : Return "NULL"
            Case TypeOf e Is ColumnReferenceExpression
                Dim c = CType(e, ColumnReferenceExpression)
                If c.ColumnType = ColumnType.Wildcard Then Return "*"
                Dim ids = c.MultiPartIdentifier.Identifiers
                Dim col = ids.Last().Value
                Dim qual = If(ids.Count > 1, ids(ids.Count - 2).Value, Nothing)
                Dim t As SqlType = Nothing
                Dim s = FindColumn(qual, col, t)
                Types(e) = t
                If s IsNot Nothing AndAlso s.ApplySql IsNot Nothing Then Return ColumnSql(s, col)
                If s IsNot Nothing AndAlso s.Table Is XmlNodes Then Return Q(s.Alias) & ".value"
                If qual Is Nothing Then Return Q(col)
                Return Q(If(s IsNot Nothing, s.Alias, qual)) & "." & Q(col)
            Case TypeOf e Is IntegerLiteral, TypeOf e Is NumericLiteral, TypeOf e Is RealLiteral, TypeOf e Is MoneyLiteral
                Return CType(e, Literal).Value
            Case TypeOf e Is StringLiteral : Return Lit(CType(e, StringLiteral).Value)
            Case TypeOf e Is NullLiteral : Return "NULL"
            Case TypeOf e Is BinaryLiteral
                Dim v = CType(e, BinaryLiteral).Value
                Return "X'" & If(v.Length > 2, v.Substring(2), "") & If(v.Length Mod 2 = 1, "0", "") & "'"
            Case TypeOf e Is DefaultLiteral : Return "DEFAULT"
            Case TypeOf e Is VariableReference
                Dim name = CType(e, VariableReference).Name
                Dim sub_ As String = Nothing
                If Sc.Subst IsNot Nothing AndAlso Sc.Subst.TryGetValue(name, sub_) Then Return "(" & sub_ & ")"
                Return Param(name, Sc.GetVar(name).Value)
            Case TypeOf e Is GlobalVariableExpression
                Return Param("__g" & CType(e, GlobalVariableExpression).Name.TrimStart("@"c), Eng.GlobalVar(CType(e, GlobalVariableExpression).Name))
            Case TypeOf e Is ParenthesisExpression : Return "(" & Expr(CType(e, ParenthesisExpression).Expression) & ")"
            Case TypeOf e Is UnaryExpression
                Dim u = CType(e, UnaryExpression)
                Select Case u.UnaryExpressionType
                    Case UnaryExpressionType.Negative : Return "(-" & Expr(u.Expression) & ")"
                    Case UnaryExpressionType.BitwiseNot : Return "(~" & Expr(u.Expression) & ")"
                    Case Else : Return Expr(u.Expression)
                End Select
            Case TypeOf e Is BinaryExpression
                Dim b = CType(e, BinaryExpression)
                Dim l = Expr(b.FirstExpression), r = Expr(b.SecondExpression)
                Dim lt = TypeOfExpr(b.FirstExpression), rt = TypeOfExpr(b.SecondExpression)
                Dim ld = lt IsNot Nothing AndAlso lt.Wire = "datetime", rd = rt IsNot Nothing AndAlso rt.Wire = "datetime"
                If (ld OrElse rd) AndAlso (b.BinaryExpressionType = BinaryExpressionType.Add OrElse b.BinaryExpressionType = BinaryExpressionType.Subtract) Then
                    Return "tsql_dtadd(" & l & ", " & r & ", " & If(b.BinaryExpressionType = BinaryExpressionType.Add, "1", "-1") & ", " & If(ld, "1", "0") & ", " & If(rd, "1", "0") & ")"
                End If
                Select Case b.BinaryExpressionType
                    Case BinaryExpressionType.Add
                        If (lt IsNot Nothing AndAlso lt.IsString) OrElse (rt IsNot Nothing AndAlso rt.IsString) Then Return "(" & l & " || " & r & ")"
                        If lt IsNot Nothing AndAlso rt IsNot Nothing AndAlso lt.IsNumeric AndAlso rt.IsNumeric Then Return "(" & l & " + " & r & ")"
                        Return "tsql_add(" & l & ", " & r & ")"
                    Case BinaryExpressionType.Subtract : Return "(" & l & " - " & r & ")"
                    Case BinaryExpressionType.Multiply : Return "(" & l & " * " & r & ")"
                    Case BinaryExpressionType.Divide, BinaryExpressionType.Modulo
                        Dim op = If(b.BinaryExpressionType = BinaryExpressionType.Divide, "/", "%")
                        ' decimal values may be stored as SQLite integers: divide them as reals
                        Dim frac = {lt, rt}.Any(Function(x) x IsNot Nothing AndAlso {"decimal", "money", "float"}.Contains(x.Wire))
                        If frac Then l = "CAST(" & l & " AS REAL)"
                        Dim lit = TryCast(b.SecondExpression, Literal)
                        Dim d As Double
                        If lit IsNot Nothing AndAlso Double.TryParse(lit.Value, Globalization.NumberStyles.Float, Conv.Inv, d) AndAlso d <> 0 AndAlso Not (frac AndAlso op = "%") Then Return "(" & l & " " & op & " " & r & ")"
                        Return "tsql_div(" & l & ", " & r & ", '" & op & "')"
                    Case BinaryExpressionType.BitwiseAnd : Return "(" & l & " & " & r & ")"
                    Case BinaryExpressionType.BitwiseOr : Return "(" & l & " | " & r & ")"
                    Case Else : Return "((" & l & " | " & r & ") - (" & l & " & " & r & "))"
                End Select
            Case TypeOf e Is CastCall
                Dim c = CType(e, CastCall)
                Return "tsql_cast(" & Expr(c.Parameter) & ", " & Lit(TypeOfData(c.DataType).ToString()) & ", 0)"
            Case TypeOf e Is TryCastCall
                Dim c = CType(e, TryCastCall)
                Return "tsql_cast(" & Expr(c.Parameter) & ", " & Lit(TypeOfData(c.DataType).ToString()) & ", 1)"
            Case TypeOf e Is ConvertCall
                Dim c = CType(e, ConvertCall)
                Return "tsql_cast(" & Expr(c.Parameter) & ", " & Lit(TypeOfData(c.DataType).ToString()) & ", 0" & If(c.Style Is Nothing, "", ", " & Expr(c.Style)) & ")"
            Case TypeOf e Is TryConvertCall
                Dim c = CType(e, TryConvertCall)
                Return "tsql_cast(" & Expr(c.Parameter) & ", " & Lit(TypeOfData(c.DataType).ToString()) & ", 1" & If(c.Style Is Nothing, "", ", " & Expr(c.Style)) & ")"
            Case TypeOf e Is SearchedCaseExpression
                Dim c = CType(e, SearchedCaseExpression)
                Return "CASE" & String.Concat(c.WhenClauses.Select(Function(w) " WHEN " & Bool(w.WhenExpression) & " THEN " & Expr(w.ThenExpression))) &
                    If(c.ElseExpression Is Nothing, "", " ELSE " & Expr(c.ElseExpression)) & " END"
            Case TypeOf e Is SimpleCaseExpression
                Dim c = CType(e, SimpleCaseExpression)
                Return "CASE " & Expr(c.InputExpression) & String.Concat(c.WhenClauses.Select(Function(w) " WHEN " & Expr(w.WhenExpression) & " THEN " & Expr(w.ThenExpression))) &
                    If(c.ElseExpression Is Nothing, "", " ELSE " & Expr(c.ElseExpression)) & " END"
            Case TypeOf e Is CoalesceExpression
                Dim xs = CType(e, CoalesceExpression).Expressions.Select(Function(x) Expr(x)).ToList()
                If xs.Count = 1 Then Return xs(0)
                Return "coalesce(" & String.Join(", ", xs) & ")"
            Case TypeOf e Is NullIfExpression
                Dim n = CType(e, NullIfExpression)
                Return "nullif(" & Expr(n.FirstExpression) & ", " & Expr(n.SecondExpression) & ")"
            Case TypeOf e Is IIfCall
                Dim c = CType(e, IIfCall)
                Return "CASE WHEN " & Bool(c.Predicate) & " THEN " & Expr(c.ThenExpression) & " ELSE " & Expr(c.ElseExpression) & " END"
            Case TypeOf e Is ScalarSubquery
                Dim s = CType(e, ScalarSubquery)
                Dim q = Query(s.QueryExpression, True)
                Types(e) = If(q.Columns.Count > 0, q.Columns(0).Type, Nothing)
                Return "(" & q.Sql & ")"
            Case TypeOf e Is LeftFunctionCall
                Return "tsql_left(" & String.Join(", ", CType(e, LeftFunctionCall).Parameters.Select(Function(p) Expr(p))) & ")"
            Case TypeOf e Is RightFunctionCall
                Return "tsql_right(" & String.Join(", ", CType(e, RightFunctionCall).Parameters.Select(Function(p) Expr(p))) & ")"
            Case TypeOf e Is ParameterlessCall
                Dim p = CType(e, ParameterlessCall)
                If p.ParameterlessCallType = ParameterlessCallType.CurrentTimestamp Then Return "tsql_now()"
                Return Lit(Eng.User)
            Case TypeOf e Is FunctionCall
                Return Func(CType(e, FunctionCall))
            Case Else
                ' Expression kinds not matched above throw error 8000 rather than being evaluated.
                Throw New SqlError(8000, "expression " & e.GetType().Name & " is not supported by the stand-in")
        End Select
    End Function

    Private Function Args(f As FunctionCall, Optional from As Integer = 0) As String
        Return String.Join(", ", f.Parameters.Skip(from).Select(Function(p) Expr(p)))
    End Function

    Private Shared Function PartName(p As ScalarExpression) As String
        If TypeOf p Is StringLiteral Then Return Lit(CType(p, StringLiteral).Value)
        Return Lit(p.ScriptTokenStream(p.FirstTokenIndex).Text.Trim("["c, "]"c))
    End Function

    Private Const XmlNodes = "json_each"

    Private Function Func(f As FunctionCall) As String
        Dim name = f.FunctionName.Value.ToUpperInvariant()
        If name = "VALUE" AndAlso f.Parameters.Count = 2 AndAlso TypeOf f.CallTarget Is MultiPartIdentifierCallTarget Then
            Dim target As New ColumnReferenceExpression With {.MultiPartIdentifier = CType(f.CallTarget, MultiPartIdentifierCallTarget).MultiPartIdentifier}
            Return "tsql_xml_value(" & Expr(target) & ", " & Args(f) & ")"
        End If
        If f.CallTarget IsNot Nothing Then
            If TypeOf f.CallTarget Is MultiPartIdentifierCallTarget Then
                Eng.EnsureUdf(f.FunctionName.Value)
                Return Q(f.FunctionName.Value) & "(" & Args(f) & ")"
            End If
            ' Method calls on a non-identifier target throw here. The only method translated is a
            ' two-argument value() on a column.
            Throw New SqlError(8000, "method calls (" & f.FunctionName.Value & ") are not supported by the stand-in")
        End If
        Dim over = ""
        If f.OverClause IsNot Nothing Then
            Dim parts As New List(Of String)
            If f.OverClause.Partitions.Count > 0 Then parts.Add("PARTITION BY " & String.Join(", ", f.OverClause.Partitions.Select(Function(p) Expr(p))))
            ' Only PARTITION BY and ORDER BY are carried into OVER. A ROWS or RANGE frame is
            ' dropped, so window aggregates use SQLite's default frame rather than the frame SQL
            ' Server would apply.
            If f.OverClause.OrderByClause IsNot Nothing Then parts.Add("ORDER BY " & String.Join(", ", f.OverClause.OrderByClause.OrderByElements.Select(Function(o) Expr(o.Expression) & If(o.SortOrder = SortOrder.Descending, " DESC", ""))))
            over = " OVER (" & String.Join(" ", parts) & ")"
        End If
        Select Case name
            Case "COUNT", "COUNT_BIG"
                Return "count(" & If(f.UniqueRowFilter = UniqueRowFilter.Distinct, "DISTINCT ", "") & Args(f) & ")" & over
            Case "SUM", "MIN", "MAX", "AVG"
                Return name.ToLowerInvariant() & "(" & If(f.UniqueRowFilter = UniqueRowFilter.Distinct, "DISTINCT ", "") & Args(f) & ")" & over
            Case "ROW_NUMBER", "RANK", "DENSE_RANK", "NTILE", "LAG", "LEAD", "FIRST_VALUE", "LAST_VALUE"
                Return name.ToLowerInvariant() & "(" & Args(f) & ")" & over
            Case "ISNULL" : Return "ifnull(" & Args(f) & ")"
            ' These map to SQLite built-ins. Without an extension, SQLite's upper and lower change
            ' only ASCII letters, and char and unicode work on Unicode code points. SQL Server's
            ' UPPER and LOWER follow the collation, and its CHAR and ASCII use the collation's
            ' code page.
            Case "ABS", "UPPER", "LOWER", "LTRIM", "RTRIM", "TRIM", "REPLACE", "SIGN", "UNICODE", "CHAR"
                Return name.ToLowerInvariant() & "(" & Args(f) & ")"
            Case "NCHAR" : Return "char(" & Args(f) & ")"
            Case "ASCII" : Return "unicode(" & Args(f) & ")"
            Case "SUBSTRING", "LEN", "DATALENGTH", "CHARINDEX", "ROUND", "FLOOR", "CEILING", "POWER", "CONCAT", "REPLICATE", "SPACE", "REVERSE", "STUFF", "ISNUMERIC", "FORMAT", "EOMONTH", "HASHBYTES"
                Return "tsql_" & name.ToLowerInvariant() & "(" & Args(f) & ")"
            Case "SQRT" : Return "tsql_power(" & Args(f) & ", 0.5)"
            ' Any WITHIN GROUP ordering of STRING_AGG is ignored, so the order in which values are
            ' joined is not controlled as it is in SQL Server.
            Case "STRING_AGG" : Return "group_concat(" & Args(f) & ")"
            Case "GETDATE", "SYSDATETIME", "SYSDATETIMEOFFSET", "CURRENT_TIMESTAMP" : Return "tsql_now()"
            Case "GETUTCDATE", "SYSUTCDATETIME" : Return "tsql_utcnow()"
            Case "DATEADD", "DATEDIFF", "DATEPART", "DATENAME"
                Return "tsql_" & name.ToLowerInvariant() & "(" & PartName(f.Parameters(0)) & ", " & Args(f, 1) & ")"
            Case "YEAR", "MONTH", "DAY" : Return "tsql_datepart('" & name.ToLowerInvariant() & "', " & Args(f) & ")"
            Case "OBJECT_ID" : Return "tsql_object_id(" & Args(f) & ")"
            Case "TYPE_ID" : Return "tsql_object_id(" & Args(f) & ", 'TT')"
            Case "COL_LENGTH" : Return "tsql_col_length(" & Args(f) & ")"
            Case "COLUMNPROPERTY" : Return "tsql_columnproperty(" & Args(f) & ")"
            Case "SERVERPROPERTY" : Return "tsql_serverproperty(" & Args(f) & ")"
            Case "NEWID" : Return "tsql_newid()"
            Case "HOST_NAME" : Return Lit(Eng.Host)
            Case "SUSER_SNAME", "SUSER_NAME", "USER_NAME", "ORIGINAL_LOGIN", "CURRENT_USER" : Return Lit(Eng.User)
            ' APP_NAME is always an empty string here, whereas SQL Server returns the name the
            ' client application supplied.
            Case "APP_NAME" : Return "''"
            Case "DB_NAME" : Return Lit(Eng.DbName)
            ' DB_ID() with no argument always gives 1 here. SQL Server returns the id of the
            ' current database.
            Case "DB_ID" : Return If(f.Parameters.Count = 0, "1", "tsql_db_id(" & Args(f) & ")")
            Case "SCOPE_IDENTITY" : Return Param("__scope_identity", Eng.ScopeIdentity)
            Case "IDENT_CURRENT" : Return Param("__ident_" & Eng.Seq(), Eng.IdentCurrent(CStr(Eng.EvalConst(f.Parameters(0), Sc))))
            ' XACT_STATE gives only 1 or 0 here. SQL Server also returns -1 when the open
            ' transaction can no longer be committed.
            Case "XACT_STATE" : Return If(Eng.TranCount > 0, "1", "0")
            Case "ERROR_MESSAGE", "ERROR_NUMBER", "ERROR_SEVERITY", "ERROR_STATE", "ERROR_LINE", "ERROR_PROCEDURE"
                Return Param("__" & name.ToLowerInvariant(), Eng.ErrorPart(name))
            Case Else
                Throw New SqlError(195, "'" & f.FunctionName.Value & "' is not a recognized built-in function name.", 15)
        End Select
    End Function

    ' ---------------- predicates ----------------
    Public Function Bool(b As BooleanExpression) As String
        Select Case True
            Case TypeOf b Is BooleanComparisonExpression
                Dim c = CType(b, BooleanComparisonExpression)
                Dim op = "="
                Select Case c.ComparisonType
                    Case BooleanComparisonType.GreaterThan : op = ">"
                    Case BooleanComparisonType.LessThan : op = "<"
                    Case BooleanComparisonType.GreaterThanOrEqualTo, BooleanComparisonType.NotLessThan : op = ">="
                    Case BooleanComparisonType.LessThanOrEqualTo, BooleanComparisonType.NotGreaterThan : op = "<="
                    Case BooleanComparisonType.NotEqualToBrackets, BooleanComparisonType.NotEqualToExclamation : op = "<>"
                End Select
                Dim cmp = Side(c.FirstExpression, c.SecondExpression) & " " & op & " " & Side(c.SecondExpression, c.FirstExpression)
                ' SQLite's NOCASE folds only ASCII letters, so this ignores case for English
                ' letters alone. It also ignores case whatever the column's collation. In SQL
                ' Server, case sensitivity depends on the collation in use.
                Return cmp & If(IsText(c.FirstExpression) OrElse IsText(c.SecondExpression), " COLLATE NOCASE", "")
            Case TypeOf b Is BooleanBinaryExpression
                Dim x = CType(b, BooleanBinaryExpression)
                Return "(" & Bool(x.FirstExpression) & If(x.BinaryExpressionType = BooleanBinaryExpressionType.And, " AND ", " OR ") & Bool(x.SecondExpression) & ")"
            Case TypeOf b Is BooleanNotExpression : Return "NOT (" & Bool(CType(b, BooleanNotExpression).Expression) & ")"
            Case TypeOf b Is BooleanParenthesisExpression : Return "(" & Bool(CType(b, BooleanParenthesisExpression).Expression) & ")"
            Case TypeOf b Is BooleanIsNullExpression
                Dim n = CType(b, BooleanIsNullExpression)
                Return Expr(n.Expression) & If(n.IsNot, " IS NOT NULL", " IS NULL")
            Case TypeOf b Is InPredicate
                Dim p = CType(b, InPredicate)
                Dim rhs = If(p.Subquery IsNot Nothing, Query(p.Subquery.QueryExpression, True).Sql, String.Join(", ", p.Values.Select(Function(v) Side(v, p.Expression))))
                Return Expr(p.Expression) & If(IsText(p.Expression), " COLLATE NOCASE", "") & If(p.NotDefined, " NOT IN (", " IN (") & rhs & ")"
            Case TypeOf b Is LikePredicate
                Dim p = CType(b, LikePredicate)
                ' A literal pattern with [ ] character classes (e.g. 'HR[_]%', '%[^0-9]%') is matched
                ' the T-SQL way; SQLite's LIKE has no classes.
                Dim lit = TryCast(p.SecondExpression, StringLiteral)
                If lit IsNot Nothing AndAlso lit.Value.Contains("[") AndAlso p.EscapeExpression Is Nothing Then
                    Return If(p.NotDefined, "NOT ", "") & "tsql_like(" & Expr(p.FirstExpression) & ", " & Expr(p.SecondExpression) & ")"
                End If
                Return Expr(p.FirstExpression) & If(p.NotDefined, " NOT LIKE ", " LIKE ") & Expr(p.SecondExpression) & If(p.EscapeExpression Is Nothing, "", " ESCAPE " & Expr(p.EscapeExpression))
            Case TypeOf b Is ExistsPredicate : Return "EXISTS (" & Query(CType(b, ExistsPredicate).Subquery.QueryExpression, True).Sql & ")"
            Case TypeOf b Is BooleanTernaryExpression
                Dim t = CType(b, BooleanTernaryExpression)
                Return Expr(t.FirstExpression) & If(t.TernaryExpressionType = BooleanTernaryExpressionType.NotBetween, " NOT BETWEEN ", " BETWEEN ") & Expr(t.SecondExpression) & " AND " & Expr(t.ThirdExpression)
            Case Else
                Throw New SqlError(8000, "condition " & b.GetType().Name & " is not supported by the stand-in")
        End Select
    End Function

    Private Function IsText(e As ScalarExpression) As Boolean
        Dim t = TypeOfExpr(e)
        Return t IsNot Nothing AndAlso t.IsString
    End Function

    ''' <summary>'True'/'False' compared with a bit column are 1/0, as SQL Server converts them.</summary>
    Private Function Side(e As ScalarExpression, other As ScalarExpression) As String
        Dim s = TryCast(e, StringLiteral)
        ' 'true' and 'false' become 1 and 0 against any non-string operand, not only a bit column.
        ' In SQL Server, comparing them with a numeric column other than bit fails to convert.
        If s IsNot Nothing AndAlso Not TypeOf other Is StringLiteral Then
            If s.Value.Equals("true", StringComparison.OrdinalIgnoreCase) Then Return "1"
            If s.Value.Equals("false", StringComparison.OrdinalIgnoreCase) Then Return "0"
        End If
        If s IsNot Nothing Then
            Dim ot = TypeOfExpr(other)
            If ot IsNot Nothing AndAlso ot.Wire = "datetime" Then Return "tsql_cast(" & Lit(s.Value) & ", " & Lit(ot.Name) & ", 0)"
        End If
        Return Expr(e)
    End Function

    ' ---------------- types ----------------
    Public Shared Function TypeOfData(d As DataTypeReference) As SqlType
        If TypeOf d Is SqlDataTypeReference Then
            Dim s = CType(d, SqlDataTypeReference)
            Dim name = s.SqlDataTypeOption.ToString().ToLowerInvariant()
            If s.Parameters.Count = 0 Then
                Dim t As New SqlType(name)
                If t.Wire = "string" AndAlso t.Length = 0 Then t.Length = 30
                If t.Wire = "binary" AndAlso t.Length = 0 Then t.Length = 30
                Return t
            End If
            Return SqlType.Parse(name & "(" & String.Join(",", s.Parameters.Select(Function(p) p.Value)) & ")")
        End If
        If TypeOf d Is XmlDataTypeReference Then Return SqlType.Of("xml", -1)
        Return New SqlType(CType(d, UserDataTypeReference).Name.BaseIdentifier.Value)
    End Function

    Public Shared Function Wider(a As SqlType, b As SqlType) As SqlType
        If a Is Nothing Then Return b
        If b Is Nothing Then Return a
        If a.IsNumeric AndAlso b.IsNumeric Then
            Dim ra = Rank(a), rb = Rank(b)
            ' Two decimals always widen to precision 38 here. SQL Server derives the result
            ' precision from both inputs' precision and scale.
            If ra = 5 AndAlso rb = 5 Then Return New SqlType("decimal") With {.Precision = 38, .Scale = Math.Max(a.Scale, b.Scale)}
            Return If(rb > ra, b, a)
        End If
        If a.IsString AndAlso b.IsString Then Return If(a.Length < 0 OrElse (b.Length >= 0 AndAlso a.Length >= b.Length), a, b)
        ' When one side is a string and the other is not, the first type wins. SQL Server picks
        ' the type with the higher data type precedence, so for example int wins over nvarchar.
        Return a
    End Function
    Private Shared Function Rank(t As SqlType) As Integer
        Select Case t.Name
            Case "bit", "tinyint" : Return 1
            Case "smallint" : Return 2
            Case "int" : Return 3
            Case "bigint" : Return 4
            Case "float", "real" : Return 6
            Case Else : Return 5
        End Select
    End Function

    Public Function TypeOfExpr(e As ScalarExpression) As SqlType
        Dim known As SqlType = Nothing
        If e Is Nothing Then Return Nothing
        If Types.TryGetValue(e, known) Then Return known
        Select Case True
            Case TypeOf e Is IntegerLiteral
                Dim l As Long
                ' An integer literal beyond the int range is typed bigint here. SQL Server types
                ' such a constant as decimal.
                Return SqlType.Of(If(Long.TryParse(CType(e, IntegerLiteral).Value, l) AndAlso Math.Abs(l) > Integer.MaxValue, "bigint", "int"))
            Case TypeOf e Is NumericLiteral
                Dim v = CType(e, NumericLiteral).Value
                Dim sc = If(v.Contains("."), v.Length - v.IndexOf("."c) - 1, 0)
                Return New SqlType("decimal") With {.Precision = Math.Max(v.Replace(".", "").Replace("-", "").Length, 1), .Scale = sc}
            Case TypeOf e Is RealLiteral : Return SqlType.Of("float")
            Case TypeOf e Is MoneyLiteral : Return SqlType.Of("money")
            ' Every string literal is typed nvarchar here. SQL Server types a literal without the
            ' N prefix as varchar.
            Case TypeOf e Is StringLiteral : Return SqlType.Of("nvarchar", Math.Max(1, CType(e, StringLiteral).Value.Length))
            Case TypeOf e Is BinaryLiteral : Return SqlType.Of("varbinary", -1)
            Case TypeOf e Is VariableReference
                Dim name = CType(e, VariableReference).Name
                If Sc.Subst IsNot Nothing AndAlso Sc.Subst.ContainsKey(name) Then Return Nothing
                Return Sc.GetVar(name).Type
            Case TypeOf e Is GlobalVariableExpression
                ' Every global variable other than @@IDENTITY is typed int here, including ones
                ' such as @@VERSION that SQL Server returns as nvarchar.
                Return If(CType(e, GlobalVariableExpression).Name.ToUpperInvariant() = "@@IDENTITY", New SqlType("decimal") With {.Precision = 38}, SqlType.Of("int"))
            Case TypeOf e Is ParenthesisExpression : Return TypeOfExpr(CType(e, ParenthesisExpression).Expression)
            Case TypeOf e Is UnaryExpression : Return TypeOfExpr(CType(e, UnaryExpression).Expression)
            Case TypeOf e Is BinaryExpression
                Dim b = CType(e, BinaryExpression)
                Dim l = TypeOfExpr(b.FirstExpression), r = TypeOfExpr(b.SecondExpression)
                ' String concatenation is always typed nvarchar(4000) here. SQL Server derives the
                ' result length from the two operand lengths.
                If b.BinaryExpressionType = BinaryExpressionType.Add AndAlso ((l IsNot Nothing AndAlso l.IsString) OrElse (r IsNot Nothing AndAlso r.IsString)) Then Return SqlType.Of("nvarchar", 4000)
                If l IsNot Nothing AndAlso l.Wire = "datetime" Then Return l
                If r IsNot Nothing AndAlso r.Wire = "datetime" AndAlso b.BinaryExpressionType = BinaryExpressionType.Add Then Return r
                Dim w = Wider(l, r)
                If w IsNot Nothing AndAlso w.Name = "bit" Then w = SqlType.Of("int")
                If w IsNot Nothing AndAlso w.Wire = "decimal" AndAlso b.BinaryExpressionType = BinaryExpressionType.Divide Then w = New SqlType("decimal") With {.Precision = 38, .Scale = Math.Max(6, w.Scale)}
                Return w
            Case TypeOf e Is CastCall : Return TypeOfData(CType(e, CastCall).DataType)
            Case TypeOf e Is TryCastCall : Return TypeOfData(CType(e, TryCastCall).DataType)
            Case TypeOf e Is ConvertCall : Return TypeOfData(CType(e, ConvertCall).DataType)
            Case TypeOf e Is TryConvertCall : Return TypeOfData(CType(e, TryConvertCall).DataType)
            Case TypeOf e Is SearchedCaseExpression
                Dim c = CType(e, SearchedCaseExpression)
                Dim t As SqlType = TypeOfExpr(c.ElseExpression)
                For Each w In c.WhenClauses : t = Wider(TypeOfExpr(w.ThenExpression), t) : Next
                Return t
            Case TypeOf e Is SimpleCaseExpression
                Dim c = CType(e, SimpleCaseExpression)
                Dim t As SqlType = TypeOfExpr(c.ElseExpression)
                For Each w In c.WhenClauses : t = Wider(TypeOfExpr(w.ThenExpression), t) : Next
                Return t
            Case TypeOf e Is CoalesceExpression
                Dim t As SqlType = Nothing
                For Each x In CType(e, CoalesceExpression).Expressions : t = Wider(t, TypeOfExpr(x)) : Next
                Return t
            Case TypeOf e Is NullIfExpression : Return TypeOfExpr(CType(e, NullIfExpression).FirstExpression)
            Case TypeOf e Is IIfCall : Return Wider(TypeOfExpr(CType(e, IIfCall).ThenExpression), TypeOfExpr(CType(e, IIfCall).ElseExpression))
            Case TypeOf e Is LeftFunctionCall, TypeOf e Is RightFunctionCall : Return SqlType.Of("nvarchar", 4000)
            Case TypeOf e Is ParameterlessCall
                Return If(CType(e, ParameterlessCall).ParameterlessCallType = ParameterlessCallType.CurrentTimestamp, SqlType.Of("datetime"), SqlType.Of("nvarchar", 128))
            Case TypeOf e Is FunctionCall
                Dim f = CType(e, FunctionCall)
                Dim a0 = If(f.Parameters.Count > 0, TypeOfExpr(f.Parameters(0)), Nothing)
                If f.CallTarget IsNot Nothing AndAlso f.FunctionName.Value.Equals("value", StringComparison.OrdinalIgnoreCase) AndAlso f.Parameters.Count = 2 AndAlso TypeOf f.Parameters(1) Is StringLiteral Then Return SqlType.Parse(CType(f.Parameters(1), StringLiteral).Value)
                If f.CallTarget IsNot Nothing Then Return Eng.UdfType(f.FunctionName.Value)
                Select Case f.FunctionName.Value.ToUpperInvariant()
                    Case "COUNT", "LEN", "DATALENGTH", "CHARINDEX", "DATEDIFF", "DATEPART", "YEAR", "MONTH", "DAY", "OBJECT_ID", "TYPE_ID", "COL_LENGTH", "COLUMNPROPERTY", "DB_ID", "ISNUMERIC", "UNICODE", "ASCII", "SIGN",
                         "ERROR_NUMBER", "ERROR_SEVERITY", "ERROR_STATE", "ERROR_LINE", "XACT_STATE"
                        Return SqlType.Of("int")
                    Case "COUNT_BIG", "ROW_NUMBER", "RANK", "DENSE_RANK", "NTILE" : Return SqlType.Of("bigint")
                    Case "SUM"
                        If a0 Is Nothing Then Return Nothing
                        If a0.Wire = "decimal" Then Return New SqlType("decimal") With {.Precision = 38, .Scale = a0.Scale}
                        If a0.Name = "bigint" Then Return a0
                        If a0.Wire = "int" OrElse a0.Wire = "bit" Then Return SqlType.Of("int")
                        Return a0
                    Case "AVG"
                        If a0 IsNot Nothing AndAlso a0.Wire = "decimal" Then Return New SqlType("decimal") With {.Precision = 38, .Scale = Math.Max(6, a0.Scale)}
                        Return a0
                    Case "MIN", "MAX", "ABS", "ROUND", "FLOOR", "CEILING", "LAG", "LEAD", "FIRST_VALUE", "LAST_VALUE" : Return a0
                    Case "ISNULL" : Return If(a0, TypeOfExpr(f.Parameters(1)))
                    ' POWER is always float here. SQL Server's POWER returns the type of its first
                    ' argument.
                    Case "POWER", "SQRT" : Return SqlType.Of("float")
                    Case "GETDATE", "SYSDATETIME", "GETUTCDATE", "SYSUTCDATETIME", "SYSDATETIMEOFFSET", "CURRENT_TIMESTAMP" : Return SqlType.Of("datetime")
                    Case "DATEADD"
                        Dim t = TypeOfExpr(f.Parameters(2))
                        Return If(t IsNot Nothing AndAlso (t.Wire = "datetime" OrElse t.Wire = "time"), t, SqlType.Of("datetime"))
                    Case "EOMONTH" : Return SqlType.Of("date")
                    Case "NEWID" : Return SqlType.Of("uniqueidentifier")
                    Case "HASHBYTES" : Return SqlType.Of("varbinary", 8000)
                    Case "SCOPE_IDENTITY", "IDENT_CURRENT" : Return New SqlType("decimal") With {.Precision = 38}
                    Case "UPPER", "LOWER", "LTRIM", "RTRIM", "TRIM", "REPLACE", "SUBSTRING", "STUFF", "REVERSE", "REPLICATE"
                        Return If(a0 IsNot Nothing AndAlso a0.IsString, a0, SqlType.Of("nvarchar", 4000))
                    Case "SERVERPROPERTY" : Return SqlType.Of("nvarchar", 4000)
                    Case Else : Return SqlType.Of("nvarchar", 4000)
                End Select
        End Select
        Return Nothing
    End Function
End Class
