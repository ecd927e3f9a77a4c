' Part of the SQL Server stand-in: turns T-SQL statements (ScriptDom trees) into SQLite SQL, resolving names the way
' SQL Server does (inner scope first, ambiguity is an error) and typing every expression, so that text compares are
' case-insensitive (collation CIAS), text meets numbers/dates through SQL Server's implicit conversions, '+' means
' concatenation only between texts, and results carry SQL Server types.

Public Class ColInfo
    Public Name As String
    Public T As SqlT
    Public Identity As Boolean
    Public NotNull As Boolean
    Public HasDefault As Boolean
End Class

Public Class TableInfo
    Public Name As String
    ''' <summary>What to write in FROM: a quoted table name, "db"."table", or a parenthesized query.</summary>
    Public SqlRef As String
    Public Cols As New List(Of ColInfo)
    Public IsTable As Boolean = True
    Public Function Col(name As String) As ColInfo
        Return Cols.FirstOrDefault(Function(c) String.Equals(c.Name, name, StringComparison.OrdinalIgnoreCase))
    End Function
End Class

''' <summary>A table source in a FROM clause, known by its exposed name (alias, else table name).</summary>
Public Class Src
    Public Exposed As String
    Public Tbl As TableInfo
End Class

Public Class Scope
    Public Srcs As New List(Of Src)
    Public Parent As Scope
End Class

''' <summary>A translated expression: SQLite text and its T-SQL type.</summary>
Public Class Ex
    Public Sql As String
    Public T As SqlT
    Public Sub New(sql As String, t As SqlT)
        Me.Sql = sql : Me.T = t
    End Sub
End Class

Public Class OutCol
    Public Name As String
    Public T As SqlT
    Public Sub New(name As String, t As SqlT)
        Me.Name = name : Me.T = t
    End Sub
End Class

''' <summary>A statement ready to run on SQLite.</summary>
Public Class Compiled
    Public Sql As String
    Public Cols As List(Of OutCol)    ' result columns for a SELECT, else Nothing
    Public Vars As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
    Public Cmd As Integer             ' TDS DONE CurCmd: 193 select, 195 insert, 196 delete, 197 update
    Public IdentityTable As String    ' an INSERT giving the IDENTITY column: allowed only under SET IDENTITY_INSERT ON
End Class

Public Class Translator
    Private ReadOnly Eng As Engine
    Private ReadOnly Db As String
    Private ReadOnly VarTypes As Dictionary(Of String, SqlT)
    Private UsedVars As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly UsedSrcs As New HashSet(Of Src)

    Public Sub New(eng As Engine, db As String, varTypes As Dictionary(Of String, SqlT))
        Me.Eng = eng : Me.Db = db : Me.VarTypes = varTypes
    End Sub

    Public Shared Function Q(name As String) As String
        Return """" & name.Replace("""", """""") & """"
    End Function

    Public Shared Function Lit(s As String) As String
        Return "'" & s.Replace("'", "''") & "'"
    End Function

    Private Shared Function Unsupported(what As String) As SqlErr
        Return New SqlErr(50000, $"The SQL Server stand-in does not support {what}.")
    End Function

    Private Function Done(sql As String, cmd As Integer, Optional cols As List(Of OutCol) = Nothing, Optional ident As String = Nothing) As Compiled
        Dim c As New Compiled With {.Sql = sql, .Cmd = cmd, .Cols = cols, .IdentityTable = ident}
        c.Vars.UnionWith(UsedVars)
        Return c
    End Function

    ' ---------------------------------------------------------------- statements

    Public Function Statement(st As TSqlStatement) As Compiled
        If TypeOf st Is SelectStatement Then
            Dim s = DirectCast(st, SelectStatement)
            ' SELECT ... INTO throws error 50000 in this stub, unlike SQL Server, which creates
            ' the new table and fills it from the query.
            If s.Into IsNot Nothing Then Throw Unsupported("SELECT ... INTO")
            Dim r = Query(s.QueryExpression, Nothing, False)
            Return Done(r.Sql, 193, r.Cols)
        ElseIf TypeOf st Is InsertStatement Then
            Return Insert(DirectCast(st, InsertStatement).InsertSpecification)
        ElseIf TypeOf st Is UpdateStatement Then
            Return Update(DirectCast(st, UpdateStatement).UpdateSpecification)
        ElseIf TypeOf st Is DeleteStatement Then
            Return Delete(DirectCast(st, DeleteStatement).DeleteSpecification)
        End If
        Throw Unsupported(st.GetType().Name)
    End Function

    ''' <summary>"SELECT expr" for DECLARE ... = expr and SET @v = expr.</summary>
    Public Function Scalar(e As ScalarExpression) As Compiled
        Return Done("SELECT " & Expr(e, New Scope()).Sql, 0)
    End Function

    Public Function Condition(b As BooleanExpression) As Compiled
        Return Done("SELECT CASE WHEN " & Pred(b, New Scope()) & " THEN 1 ELSE 0 END", 0)
    End Function

    Private Function Insert(spec As InsertSpecification) As Compiled
        Dim nt = TryCast(spec.Target, NamedTableReference)
        If nt Is Nothing Then Throw Unsupported("this INSERT target")
        Dim ti = LookupTable(nt.SchemaObject)
        If Not ti.IsTable Then Throw Unsupported("INSERT into a system view")
        Dim cols As New List(Of ColInfo)
        If spec.Columns.Count = 0 Then
            cols.AddRange(ti.Cols.Where(Function(c) Not c.Identity))
        Else
            For Each c In spec.Columns
                ' "A.Col" in an INSERT column list: SQL Server ignores the qualifier.
                Dim name = c.MultiPartIdentifier.Identifiers.Last().Value
                Dim ci = ti.Col(name)
                If ci Is Nothing Then Throw New SqlErr(207, $"Invalid column name '{name}'.")
                cols.Add(ci)
            Next
        End If
        Dim head = "INSERT INTO " & ti.SqlRef & " (" & String.Join(", ", cols.Select(Function(c) Q(c.Name))) & ") "
        Dim ident = If(cols.Any(Function(c) c.Identity), ti.Name, Nothing)
        If TypeOf spec.InsertSource Is ValuesInsertSource Then
            Dim rows As New List(Of String)
            For Each rv In DirectCast(spec.InsertSource, ValuesInsertSource).RowValues
                If rv.ColumnValues.Count <> cols.Count Then
                    Throw New SqlErr(110, "There are fewer columns in the INSERT statement than values specified in the VALUES clause. The number of values in the VALUES clause must match the number of columns specified in the INSERT statement.")
                End If
                rows.Add("(" & String.Join(", ", rv.ColumnValues.Select(Function(v, i) Assign(Expr(v, New Scope()), cols(i).T).Sql)) & ")")
            Next
            Return Done(head & "VALUES " & String.Join(", ", rows), 195, ident:=ident)
        ElseIf TypeOf spec.InsertSource Is SelectInsertSource Then
            Dim r = Query(DirectCast(spec.InsertSource, SelectInsertSource).Select, Nothing, False)
            If r.Cols.Count <> cols.Count Then Throw New SqlErr(120, "The select list for the INSERT statement contains a different number of items than the insert list.")
            Dim sel = String.Join(", ", r.Cols.Select(Function(c, i) Assign(New Ex(Q("c" & i), c.T), cols(i).T).Sql))
            Return Done(head & "SELECT " & sel & " FROM (" & r.Sql & ")", 195, ident:=ident)
        End If
        Throw Unsupported("this INSERT source")
    End Function

    ''' <summary>UPDATE t SET ... [FROM ...] [WHERE ...]. With a FROM, the rows are picked by rowid from the FROM query,
    ''' where the target is the FROM source with the target's name (SQL Server's rule).</summary>
    Private Function Update(spec As UpdateSpecification) As Compiled
        Dim target As Src = Nothing
        Dim s = TargetScope(spec.Target, spec.FromClause, target)
        Dim sets As New List(Of String)
        For Each sc In spec.SetClauses
            Dim a = TryCast(sc, AssignmentSetClause)
            ' Only a plain "column = value" passes here. SQL Server also accepts SET @variable =
            ' ..., @v = column = ... and compound forms such as +=, which this stub rejects.
            If a Is Nothing OrElse a.Variable IsNot Nothing OrElse a.Column Is Nothing OrElse a.AssignmentKind <> AssignmentKind.Equals Then Throw Unsupported("this SET clause")
            Dim name = a.Column.MultiPartIdentifier.Identifiers.Last().Value
            Dim ci = target.Tbl.Col(name)
            If ci Is Nothing Then Throw New SqlErr(207, $"Invalid column name '{name}'.")
            UsedSrcs.Clear()
            Dim v = Expr(a.NewValue, s)
            ' In this stub a SET value may read only the target's own columns and variables. SQL
            ' Server lets it read any table joined in the UPDATE's FROM clause.
            If UsedSrcs.Any(Function(x) x IsNot target) Then Throw Unsupported("UPDATE ... SET reading another table of the FROM clause")
            sets.Add(Q(ci.Name) & " = " & Assign(v, ci.T).Sql)
        Next
        Dim sql = "UPDATE " & target.Tbl.SqlRef & " AS " & Q(target.Exposed) & " SET " & String.Join(", ", sets)
        Return Done(sql & RowFilter(s, target, spec.FromClause, spec.WhereClause, spec.TopRowFilter), 197)
    End Function

    Private Function Delete(spec As DeleteSpecification) As Compiled
        Dim target As Src = Nothing
        Dim s = TargetScope(spec.Target, spec.FromClause, target)
        Dim sql = "DELETE FROM " & target.Tbl.SqlRef & " AS " & Q(target.Exposed)
        Return Done(sql & RowFilter(s, target, spec.FromClause, spec.WhereClause, spec.TopRowFilter), 196)
    End Function

    Private Function TargetScope(t As TableReference, from As FromClause, ByRef target As Src) As Scope
        Dim nt = TryCast(t, NamedTableReference)
        If nt Is Nothing Then Throw Unsupported("this UPDATE/DELETE target")
        Dim s As New Scope()
        Dim name = nt.SchemaObject.BaseIdentifier.Value
        If from Is Nothing Then
            Dim ti = LookupTable(nt.SchemaObject)
            If Not ti.IsTable Then Throw Unsupported("changing a system view")
            target = New Src With {.Exposed = If(nt.Alias?.Value, name), .Tbl = ti}
            s.Srcs.Add(target)
            Return s
        End If
        FromSql(from, s)
        If nt.SchemaObject.SchemaIdentifier Is Nothing Then target = s.Srcs.FirstOrDefault(Function(x) x.Exposed.Equals(name, StringComparison.OrdinalIgnoreCase))
        If target Is Nothing Then target = s.Srcs.FirstOrDefault(Function(x) x.Tbl.IsTable AndAlso x.Tbl.Name.Equals(name, StringComparison.OrdinalIgnoreCase))
        If target Is Nothing OrElse Not target.Tbl.IsTable Then Throw Unsupported("UPDATE/DELETE whose target is not in its FROM clause")
        Return s
    End Function

    Private Function RowFilter(s As Scope, target As Src, from As FromClause, where As WhereClause, top As TopRowFilter) As String
        Dim w = If(where?.SearchCondition Is Nothing, "", " WHERE " & Pred(where.SearchCondition, s))
        Dim lim = If(top Is Nothing, "", " LIMIT " & Expr(top.Expression, New Scope()).Sql)
        If from Is Nothing AndAlso top Is Nothing Then Return w
        Dim fromText = If(from Is Nothing, target.Tbl.SqlRef & " AS " & Q(target.Exposed), FromSql(from, New Scope()))
        Return " WHERE rowid IN (SELECT " & Q(target.Exposed) & ".rowid FROM " & fromText & w & lim & ")"
    End Function

    ' ---------------------------------------------------------------- queries

    Public Class QResult
        Public Sql As String
        Public Cols As New List(Of OutCol)
    End Class

    ''' <summary>Translates a query. Output columns are named c0, c1... (so duplicate names are fine), or by their
    ''' real names when the query is a derived table.</summary>
    Public Function Query(q As QueryExpression, parent As Scope, realNames As Boolean) As QResult
        If TypeOf q Is QuerySpecification Then Return Spec(DirectCast(q, QuerySpecification), parent, realNames)
        If TypeOf q Is QueryParenthesisExpression Then
            Dim inner = Query(DirectCast(q, QueryParenthesisExpression).QueryExpression, parent, realNames)
            If q.OrderByClause Is Nothing Then Return inner
            inner.Sql = "SELECT * FROM (" & inner.Sql & ")" & OrderBy(q.OrderByClause, New Scope With {.Parent = parent}, inner.Cols, realNames)
            Return inner
        End If
        If TypeOf q Is BinaryQueryExpression Then
            Dim b = DirectCast(q, BinaryQueryExpression)
            Dim l = Query(b.FirstQueryExpression, parent, realNames), r = Query(b.SecondQueryExpression, parent, realNames)
            If l.Cols.Count <> r.Cols.Count Then Throw New SqlErr(205, "All queries combined using a UNION, INTERSECT or EXCEPT operator must have an equal number of expressions in their target lists.")
            Dim op = SetOp(b.BinaryQueryExpressionType, b.All)
            l.Sql = "SELECT * FROM (" & l.Sql & ") " & op & " SELECT * FROM (" & r.Sql & ")"
            For i = 0 To l.Cols.Count - 1
                l.Cols(i) = New OutCol(l.Cols(i).Name, SqlT.Higher(l.Cols(i).T, r.Cols(i).T))
            Next
            If q.OrderByClause IsNot Nothing Then l.Sql &= OrderBy(q.OrderByClause, New Scope With {.Parent = parent}, l.Cols, realNames)
            Return l
        End If
        Throw Unsupported(q.GetType().Name)
    End Function

    Private Shared Function SetOp(t As BinaryQueryExpressionType, all As Boolean) As String
        Select Case t
            Case BinaryQueryExpressionType.Union : Return If(all, "UNION ALL", "UNION")
            Case BinaryQueryExpressionType.Except : Return "EXCEPT"
            Case Else : Return "INTERSECT"
        End Select
    End Function

    Private Function Spec(qs As QuerySpecification, parent As Scope, realNames As Boolean) As QResult
        Dim s As New Scope With {.Parent = parent}
        Dim r As New QResult()
        Dim from = If(qs.FromClause Is Nothing, "", " FROM " & FromSql(qs.FromClause, s))
        Dim parts As New List(Of String)
        Dim addCol = Sub(text As String, name As String, t As SqlT)
                         parts.Add(text & " AS " & Q(If(realNames, name, "c" & r.Cols.Count)))
                         r.Cols.Add(New OutCol(name, t))
                     End Sub
        For Each el In qs.SelectElements
            If TypeOf el Is SelectStarExpression Then
                Dim star = DirectCast(el, SelectStarExpression)
                Dim srcs As IEnumerable(Of Src) = s.Srcs
                If star.Qualifier IsNot Nothing Then
                    Dim qual = star.Qualifier.Identifiers.Last().Value
                    Dim one = s.Srcs.FirstOrDefault(Function(x) x.Exposed.Equals(qual, StringComparison.OrdinalIgnoreCase))
                    If one Is Nothing Then Throw New SqlErr(107, $"The column prefix '{qual}' does not match with a table name or alias name used in the query.")
                    srcs = {one}
                End If
                If Not srcs.Any() Then Throw New SqlErr(263, "Must specify table to select from.")
                For Each sr In srcs
                    For Each c In sr.Tbl.Cols
                        addCol(Q(sr.Exposed) & "." & Q(c.Name), c.Name, c.T)
                    Next
                Next
            ElseIf TypeOf el Is SelectScalarExpression Then
                Dim se = DirectCast(el, SelectScalarExpression)
                Dim e = Expr(se.Expression, s)
                Dim name = ""
                If se.ColumnName IsNot Nothing Then
                    name = se.ColumnName.Value
                ElseIf TypeOf se.Expression Is ColumnReferenceExpression Then
                    name = DirectCast(se.Expression, ColumnReferenceExpression).MultiPartIdentifier.Identifiers.Last().Value
                End If
                addCol(e.Sql, name, e.T)
            Else
                ' Assigning variables in a select list is refused here, whereas SQL Server sets
                ' the variable from the selected rows.
                Throw Unsupported("SELECT @variable = ...")
            End If
        Next
        Dim sql = "SELECT " & If(qs.UniqueRowFilter = UniqueRowFilter.Distinct, "DISTINCT ", "") & String.Join(", ", parts) & from
        If qs.WhereClause?.SearchCondition IsNot Nothing Then sql &= " WHERE " & Pred(qs.WhereClause.SearchCondition, s)
        If qs.GroupByClause IsNot Nothing Then
            Dim gs As New List(Of String)
            For Each g In qs.GroupByClause.GroupingSpecifications
                Dim eg = TryCast(g, ExpressionGroupingSpecification)
                ' Only plain expressions can be grouped. ROLLUP, CUBE and GROUPING SETS, which SQL
                ' Server accepts, raise error 50000 in this stub.
                If eg Is Nothing Then Throw Unsupported("this GROUP BY form")
                gs.Add(Expr(eg.Expression, s).Sql)
            Next
            sql &= " GROUP BY " & String.Join(", ", gs)
        End If
        If qs.HavingClause IsNot Nothing Then sql &= " HAVING " & Pred(qs.HavingClause.SearchCondition, s)
        If qs.OrderByClause IsNot Nothing Then sql &= OrderBy(qs.OrderByClause, s, r.Cols, realNames)
        If qs.TopRowFilter IsNot Nothing Then
            ' TOP ... PERCENT and WITH TIES work in SQL Server but are refused by this stub. A
            ' plain TOP n becomes a SQLite LIMIT.
            If qs.TopRowFilter.Percent OrElse qs.TopRowFilter.WithTies Then Throw Unsupported("TOP ... PERCENT / WITH TIES")
            sql &= " LIMIT " & Expr(qs.TopRowFilter.Expression, New Scope()).Sql
        End If
        ' OFFSET ... FETCH raises error 50000 here, though SQL Server pages rows with it.
        If qs.OffsetClause IsNot Nothing Then Throw Unsupported("OFFSET ... FETCH")
        r.Sql = sql
        Return r
    End Function

    ''' <summary>ORDER BY: a bare name matching a select-list column means that column (SQL Server's rule), an integer
    ''' means a position, anything else is an expression over the FROM sources.</summary>
    Private Function OrderBy(ob As OrderByClause, s As Scope, cols As List(Of OutCol), realNames As Boolean) As String
        Dim items As New List(Of String)
        For Each el In ob.OrderByElements
            Dim sql As String = Nothing, t As SqlT = Nothing
            Dim cr = TryCast(el.Expression, ColumnReferenceExpression)
            If cr IsNot Nothing AndAlso cr.MultiPartIdentifier?.Identifiers.Count = 1 Then
                Dim n = cr.MultiPartIdentifier.Identifiers(0).Value
                Dim idx = cols.FindIndex(Function(c) c.Name.Equals(n, StringComparison.OrdinalIgnoreCase))
                If idx >= 0 Then sql = Q(If(realNames, cols(idx).Name, "c" & idx)) : t = cols(idx).T
            ElseIf TypeOf el.Expression Is IntegerLiteral Then
                sql = DirectCast(el.Expression, IntegerLiteral).Value : t = SqlT.IntT
            End If
            If sql Is Nothing Then
                Dim e = Expr(el.Expression, s)
                sql = e.Sql : t = e.T
            End If
            If t.IsText Then sql &= " COLLATE CIAS"
            items.Add(sql & If(el.SortOrder = SortOrder.Descending, " DESC", ""))
        Next
        Return " ORDER BY " & String.Join(", ", items)
    End Function

    Private Function FromSql(f As FromClause, s As Scope) As String
        Return String.Join(", ", f.TableReferences.Select(Function(t) TableRef(t, s)))
    End Function

    Private Function TableRef(t As TableReference, s As Scope) As String
        If TypeOf t Is NamedTableReference Then
            Dim nt = DirectCast(t, NamedTableReference)
            Dim ti = LookupTable(nt.SchemaObject)
            Return AddSrc(s, If(nt.Alias?.Value, nt.SchemaObject.BaseIdentifier.Value), ti)
        ElseIf TypeOf t Is QualifiedJoin Then
            Dim j = DirectCast(t, QualifiedJoin)
            Dim l = TableRef(j.FirstTableReference, s), r = TableRef(j.SecondTableReference, s)
            Dim kind As String
            Select Case j.QualifiedJoinType
                Case QualifiedJoinType.Inner : kind = " JOIN "
                Case QualifiedJoinType.LeftOuter : kind = " LEFT JOIN "
                Case QualifiedJoinType.RightOuter : kind = " RIGHT JOIN "
                Case Else : kind = " FULL JOIN "
            End Select
            Return l & kind & r & " ON " & Pred(j.SearchCondition, s)
        ElseIf TypeOf t Is UnqualifiedJoin Then
            Dim j = DirectCast(t, UnqualifiedJoin)
            ' CROSS APPLY and OUTER APPLY, which SQL Server supports, are refused here. Only CROSS
            ' JOIN passes.
            If j.UnqualifiedJoinType <> UnqualifiedJoinType.CrossJoin Then Throw Unsupported("APPLY")
            Return TableRef(j.FirstTableReference, s) & " CROSS JOIN " & TableRef(j.SecondTableReference, s)
        ElseIf TypeOf t Is QueryDerivedTable Then
            Dim d = DirectCast(t, QueryDerivedTable)
            Dim r = Query(d.QueryExpression, s.Parent, True)
            Dim ti As New TableInfo With {.Name = d.Alias.Value, .IsTable = False, .SqlRef = "(" & r.Sql & ")"}
            For i = 0 To r.Cols.Count - 1
                Dim name = If(i < d.Columns.Count, d.Columns(i).Value, r.Cols(i).Name)
                If name = "" Then Throw New SqlErr(8155, $"No column name was specified for column {i + 1} of '{d.Alias.Value}'.")
                ti.Cols.Add(New ColInfo With {.Name = name, .T = r.Cols(i).T})
            Next
            If d.Columns.Count > 0 Then
                ti.SqlRef = "(SELECT " & String.Join(", ", r.Cols.Select(Function(c, i) Q(c.Name) & " AS " & Q(ti.Cols(i).Name))) & " FROM " & ti.SqlRef & ")"
            End If
            Return AddSrc(s, d.Alias.Value, ti)
        ElseIf TypeOf t Is JoinParenthesisTableReference Then
            Return "(" & TableRef(DirectCast(t, JoinParenthesisTableReference).Join, s) & ")"
        End If
        Throw Unsupported(t.GetType().Name)
    End Function

    Private Function AddSrc(s As Scope, exposed As String, ti As TableInfo) As String
        If s.Srcs.Any(Function(x) x.Exposed.Equals(exposed, StringComparison.OrdinalIgnoreCase)) Then
            Throw New SqlErr(1013, $"The objects ""{exposed}"" and ""{exposed}"" in the FROM clause have the same exposed names. Use correlation names to distinguish them.")
        End If
        s.Srcs.Add(New Src With {.Exposed = exposed, .Tbl = ti})
        Return ti.SqlRef & " AS " & Q(exposed)
    End Function

    Private Function LookupTable(so As SchemaObjectName) As TableInfo
        Dim full = String.Join(".", so.Identifiers.Select(Function(i) i.Value))
        Dim ti = Eng.GetTable(Db, so.DatabaseIdentifier?.Value, so.SchemaIdentifier?.Value, so.BaseIdentifier.Value)
        If ti Is Nothing Then Throw New SqlErr(208, $"Invalid object name '{full}'.") With {.Deferred = True}
        Return ti
    End Function

    ' ---------------------------------------------------------------- names

    Private Function ColRef(c As ColumnReferenceExpression, s As Scope) As Ex
        If c.ColumnType <> ColumnType.Regular OrElse c.MultiPartIdentifier Is Nothing Then Throw Unsupported("this column reference")
        Dim ids = c.MultiPartIdentifier.Identifiers.Select(Function(i) i.Value).ToList()
        Dim colName = ids.Last()
        Dim sc = s
        If ids.Count = 1 Then
            While sc IsNot Nothing
                Dim hits = sc.Srcs.Where(Function(x) x.Tbl.Col(colName) IsNot Nothing).ToList()
                If hits.Count > 1 Then Throw New SqlErr(209, $"Ambiguous column name '{colName}'.")
                If hits.Count = 1 Then Return ColEx(hits(0), colName)
                sc = sc.Parent
            End While
            Throw New SqlErr(207, $"Invalid column name '{colName}'.")
        End If
        Dim qual = ids(ids.Count - 2)
        While sc IsNot Nothing
            Dim src = sc.Srcs.FirstOrDefault(Function(x) x.Exposed.Equals(qual, StringComparison.OrdinalIgnoreCase))
            If src IsNot Nothing Then
                If src.Tbl.Col(colName) Is Nothing Then Throw New SqlErr(207, $"Invalid column name '{colName}'.")
                Return ColEx(src, colName)
            End If
            sc = sc.Parent
        End While
        Throw New SqlErr(4104, $"The multi-part identifier ""{String.Join(".", ids)}"" could not be bound.")
    End Function

    Private Function ColEx(src As Src, name As String) As Ex
        UsedSrcs.Add(src)
        Dim ci = src.Tbl.Col(name)
        Return New Ex(Q(src.Exposed) & "." & Q(ci.Name), ci.T)
    End Function

    Private Function VarEx(name As String) As Ex
        Dim t As SqlT = Nothing
        If Not VarTypes.TryGetValue(name, t) Then Throw New SqlErr(137, $"Must declare the scalar variable ""{name}"".", 15)
        UsedVars.Add(name)
        Return New Ex(ParamName(name), t)
    End Function

    Public Shared Function ParamName(var As String) As String
        Return "@" & var.TrimStart("@"c).ToLowerInvariant()
    End Function

    ' ---------------------------------------------------------------- conversions

    ''' <summary>CONVERT/CAST semantics: e as type t.</summary>
    Public Shared Function ConvTo(e As Ex, t As SqlT) As Ex
        Select Case t.Kind
            Case K.Null : Return e
            Case K.Bit : Return New Ex($"t_bit({e.Sql})", t)
            Case K.TinyInt, K.SmallInt, K.Int, K.BigInt
                Return New Ex(If(e.T.IsInt OrElse e.T.Kind = K.Null, e.Sql, $"t_int({e.Sql})"), t)
            Case K.Dec, K.Money
                Return New Ex(If(e.T.IsInt OrElse e.T.Kind = K.Null, e.Sql, $"t_dec({e.Sql}, {t.Scale})"), t)
            Case K.Float : Return New Ex(If(e.T.IsNum OrElse e.T.Kind = K.Null, e.Sql, $"t_float({e.Sql})"), t)
            Case K.DateTime : Return New Ex(If(e.T.Kind = K.DateTime OrElse e.T.Kind = K.Null, e.Sql, $"t_dt({e.Sql})"), t)
            Case K.Text
                If e.T.IsText AndAlso (t.Len < 0 OrElse (e.T.Len >= 0 AndAlso e.T.Len <= t.Len)) Then Return New Ex(e.Sql, If(t.Len < 0, e.T, t))
                Dim fmt = If(e.T.Kind = K.DateTime, "d", If(e.T.Kind = K.Dec OrElse e.T.Kind = K.Money, e.T.Scale.ToString(), ""))
                Return New Ex($"t_str({e.Sql}, {t.Len}, '{fmt}')", t)
            Case Else : Return New Ex(e.Sql, t)
        End Select
    End Function

    ''' <summary>Value stored into a column/variable of type t (INSERT, UPDATE SET).</summary>
    Private Shared Function Assign(e As Ex, t As SqlT) As Ex
        If t.IsText AndAlso e.T.IsText Then Return e
        If (t.Kind = K.Dec OrElse t.Kind = K.Money) AndAlso Not e.T.IsInt AndAlso e.T.Kind <> K.Null Then Return New Ex($"t_dec({e.Sql}, {t.Scale})", t)
        Return ConvTo(e, t)
    End Function

    ''' <summary>a op b with SQL Server's rules: text vs text compares case-insensitively ignoring trailing spaces;
    ''' text vs number/date converts the text side.</summary>
    Private Function Cmp(a As Ex, op As String, b As Ex) As String
        If a.T.IsText AndAlso (b.T.IsText OrElse b.T.Kind = K.Null) OrElse b.T.IsText AndAlso a.T.Kind = K.Null Then
            Return $"(({a.Sql}) COLLATE CIAS {op} {b.Sql})"
        End If
        If a.T.IsText AndAlso b.T.Kind <> K.Binary Then a = ConvTo(a, b.T)
        If b.T.IsText AndAlso a.T.Kind <> K.Binary Then b = ConvTo(b, a.T)
        Return $"({a.Sql} {op} {b.Sql})"
    End Function

    ' ---------------------------------------------------------------- predicates

    Private Function Pred(b As BooleanExpression, s As Scope) As String
        Select Case True
            Case TypeOf b Is BooleanComparisonExpression
                Dim c = DirectCast(b, BooleanComparisonExpression)
                Dim op As String
                Select Case c.ComparisonType
                    Case BooleanComparisonType.Equals : op = "="
                    Case BooleanComparisonType.NotEqualToBrackets, BooleanComparisonType.NotEqualToExclamation : op = "<>"
                    Case BooleanComparisonType.GreaterThan : op = ">"
                    Case BooleanComparisonType.LessThan : op = "<"
                    Case BooleanComparisonType.GreaterThanOrEqualTo, BooleanComparisonType.NotLessThan : op = ">="
                    Case BooleanComparisonType.LessThanOrEqualTo, BooleanComparisonType.NotGreaterThan : op = "<="
                    Case Else : Throw Unsupported("this comparison")
                End Select
                Return Cmp(Expr(c.FirstExpression, s), op, Expr(c.SecondExpression, s))
            Case TypeOf b Is BooleanBinaryExpression
                Dim bb = DirectCast(b, BooleanBinaryExpression)
                Dim op = If(bb.BinaryExpressionType = BooleanBinaryExpressionType.And, " AND ", " OR ")
                Return "(" & Pred(bb.FirstExpression, s) & op & Pred(bb.SecondExpression, s) & ")"
            Case TypeOf b Is BooleanNotExpression
                Return "(NOT " & Pred(DirectCast(b, BooleanNotExpression).Expression, s) & ")"
            Case TypeOf b Is BooleanParenthesisExpression
                Return Pred(DirectCast(b, BooleanParenthesisExpression).Expression, s)
            Case TypeOf b Is BooleanIsNullExpression
                Dim n = DirectCast(b, BooleanIsNullExpression)
                Return "(" & Expr(n.Expression, s).Sql & If(n.IsNot, " IS NOT NULL)", " IS NULL)")
            Case TypeOf b Is InPredicate
                Return InPred(DirectCast(b, InPredicate), s)
            Case TypeOf b Is LikePredicate
                Dim l = DirectCast(b, LikePredicate)
                Dim a = ConvTo(Expr(l.FirstExpression, s), SqlT.TextT(-1)), p = ConvTo(Expr(l.SecondExpression, s), SqlT.TextT(-1))
                Dim esc = If(l.EscapeExpression Is Nothing, "", " ESCAPE " & Expr(l.EscapeExpression, s).Sql)
                Return "(" & a.Sql & If(l.NotDefined, " NOT LIKE ", " LIKE ") & p.Sql & esc & ")"
            Case TypeOf b Is ExistsPredicate
                Return "(EXISTS (" & Query(DirectCast(b, ExistsPredicate).Subquery.QueryExpression, s, False).Sql & "))"
            Case TypeOf b Is BooleanTernaryExpression
                Dim t = DirectCast(b, BooleanTernaryExpression)
                Dim x = Expr(t.FirstExpression, s)
                Dim both = "(" & Cmp(x, ">=", Expr(t.SecondExpression, s)) & " AND " & Cmp(x, "<=", Expr(t.ThirdExpression, s)) & ")"
                Return If(t.TernaryExpressionType = BooleanTernaryExpressionType.NotBetween, "(NOT " & both & ")", both)
        End Select
        Throw Unsupported(b.GetType().Name)
    End Function

    Private Function InPred(p As InPredicate, s As Scope) As String
        Dim x = Expr(p.Expression, s)
        Dim notIn = If(p.NotDefined, " NOT IN ", " IN ")
        If p.Subquery IsNot Nothing Then
            Dim r = Query(p.Subquery.QueryExpression, s, False)
            Dim c = New Ex(Q("c0"), r.Cols(0).T)
            If x.T.IsText AndAlso c.T.IsText Then Return $"(({x.Sql}) COLLATE CIAS{notIn}({r.Sql}))"
            If x.T.IsText AndAlso c.T.Kind <> K.Null Then x = ConvTo(x, c.T)
            If c.T.IsText AndAlso x.T.Kind <> K.Null Then Return $"({x.Sql}{notIn}(SELECT {ConvTo(c, x.T).Sql} FROM ({r.Sql})))"
            Return $"({x.Sql}{notIn}({r.Sql}))"
        End If
        Dim vals = p.Values.Select(Function(v) Expr(v, s)).ToList()
        If x.T.IsText AndAlso vals.All(Function(v) v.T.IsText OrElse v.T.Kind = K.Null) Then
            Return $"(({x.Sql}) COLLATE CIAS{notIn}({String.Join(", ", vals.Select(Function(v) v.Sql))}))"
        End If
        Dim target = x.T
        For Each v In vals
            target = SqlT.Higher(target, v.T)
        Next
        If target.IsText Then target = x.T
        x = If(x.T.IsText, ConvTo(x, target), x)
        Return $"({x.Sql}{notIn}({String.Join(", ", vals.Select(Function(v) If(v.T.IsText, ConvTo(v, target), v).Sql))}))"
    End Function

    ' ---------------------------------------------------------------- expressions

    Public Function Expr(e As ScalarExpression, s As Scope) As Ex
        Select Case True
            Case TypeOf e Is ColumnReferenceExpression : Return ColRef(DirectCast(e, ColumnReferenceExpression), s)
            Case TypeOf e Is VariableReference : Return VarEx(DirectCast(e, VariableReference).Name)
            Case TypeOf e Is GlobalVariableExpression
                Dim g = DirectCast(e, GlobalVariableExpression).Name.ToUpperInvariant()
                ' Here @@IDENTITY, like SCOPE_IDENTITY(), is SQLite's last_insert_rowid(), the
                ' rowid of the connection's latest insert, or 0 before any. SQL Server gives NULL
                ' when no identity value was made, and its SCOPE_IDENTITY() ignores inserts in
                ' other scopes such as triggers. Every other @@ variable, @@ROWCOUNT included, is
                ' refused.
                If g = "@@IDENTITY" Then Return New Ex("last_insert_rowid()", New SqlT(K.Dec, , 38, 0))
                Throw Unsupported(g)
            Case TypeOf e Is IntegerLiteral
                Dim v = DirectCast(e, IntegerLiteral).Value
                Dim n As Long
                ' An integer literal beyond the int range is typed bigint here, while SQL Server
                ' types such a literal as numeric with scale 0.
                Return New Ex(v, If(Long.TryParse(v, n) AndAlso Math.Abs(n) > Integer.MaxValue, SqlT.BigIntT, SqlT.IntT))
            Case TypeOf e Is NumericLiteral
                Dim v = DirectCast(e, NumericLiteral).Value
                Dim dot = v.IndexOf("."c)
                Dim sc = If(dot < 0, 0, v.Length - dot - 1)
                Return New Ex(v, New SqlT(K.Dec, , Math.Max(v.Replace(".", "").TrimStart("0"c).Length, sc + 1), sc))
            Case TypeOf e Is RealLiteral : Return New Ex(DirectCast(e, RealLiteral).Value, SqlT.FloatT)
            Case TypeOf e Is MoneyLiteral : Return New Ex(DirectCast(e, MoneyLiteral).Value.TrimStart("$"c), New SqlT(K.Money))
            Case TypeOf e Is StringLiteral
                Dim v = DirectCast(e, StringLiteral).Value
                Return New Ex(Lit(v), SqlT.TextT(Math.Max(1, v.Length)))
            Case TypeOf e Is NullLiteral : Return New Ex("NULL", SqlT.NullT)
            Case TypeOf e Is BinaryLiteral
                Dim v = DirectCast(e, BinaryLiteral).Value
                Dim hex = If(v.StartsWith("0x", StringComparison.OrdinalIgnoreCase), v.Substring(2), v)
                Return New Ex("X'" & If(hex.Length Mod 2 = 1, "0", "") & hex & "'", New SqlT(K.Binary, Math.Max(1, hex.Length \ 2)))
            Case TypeOf e Is ParenthesisExpression
                Dim inner = Expr(DirectCast(e, ParenthesisExpression).Expression, s)
                Return New Ex("(" & inner.Sql & ")", inner.T)
            Case TypeOf e Is UnaryExpression
                Dim u = DirectCast(e, UnaryExpression)
                Dim x = Expr(u.Expression, s)
                If x.T.IsText Then x = ConvTo(x, SqlT.FloatT)
                Select Case u.UnaryExpressionType
                    Case UnaryExpressionType.Negative : Return New Ex("(-" & x.Sql & ")", x.T)
                    Case UnaryExpressionType.Positive : Return x
                    Case Else : Return New Ex("(~" & x.Sql & ")", x.T)
                End Select
            Case TypeOf e Is BinaryExpression : Return Arith(DirectCast(e, BinaryExpression), s)
            Case TypeOf e Is FunctionCall : Return Func(DirectCast(e, FunctionCall), s)
            Case TypeOf e Is ConvertCall
                Dim c = DirectCast(e, ConvertCall)
                Return ConvTo(Expr(c.Parameter, s), SqlT.FromRef(c.DataType, 30))
            Case TypeOf e Is CastCall
                Dim c = DirectCast(e, CastCall)
                Return ConvTo(Expr(c.Parameter, s), SqlT.FromRef(c.DataType, 30))
            Case TypeOf e Is CoalesceExpression
                Dim xs = DirectCast(e, CoalesceExpression).Expressions.Select(Function(x) Expr(x, s)).ToList()
                Dim t = xs(0).T
                For Each x In xs : t = SqlT.Higher(t, x.T) : Next
                Return New Ex("coalesce(" & String.Join(", ", xs.Select(Function(x) ConvTo(x, t).Sql)) & ")", t)
            Case TypeOf e Is NullIfExpression
                Dim n = DirectCast(e, NullIfExpression)
                Dim a = Expr(n.FirstExpression, s)
                Return New Ex($"(CASE WHEN {Cmp(a, "=", Expr(n.SecondExpression, s))} THEN NULL ELSE {a.Sql} END)", a.T)
            Case TypeOf e Is ScalarSubquery
                Dim r = Query(DirectCast(e, ScalarSubquery).QueryExpression, s, False)
                If r.Cols.Count <> 1 Then Throw New SqlErr(116, "Only one expression can be specified in the select list when the subquery is not introduced with EXISTS.")
                Return New Ex("(" & r.Sql & ")", r.Cols(0).T)
            Case TypeOf e Is SearchedCaseExpression
                Dim c = DirectCast(e, SearchedCaseExpression)
                Dim thens = c.WhenClauses.Select(Function(w) Expr(w.ThenExpression, s)).ToList()
                Dim els = If(c.ElseExpression Is Nothing, Nothing, Expr(c.ElseExpression, s))
                Dim t = CaseType(thens, els)
                Dim sb As New StringBuilder("(CASE")
                For i = 0 To thens.Count - 1
                    sb.Append(" WHEN " & Pred(c.WhenClauses(i).WhenExpression, s) & " THEN " & ConvTo(thens(i), t).Sql)
                Next
                If els IsNot Nothing Then sb.Append(" ELSE " & ConvTo(els, t).Sql)
                Return New Ex(sb.Append(" END)").ToString(), t)
            Case TypeOf e Is SimpleCaseExpression
                Dim c = DirectCast(e, SimpleCaseExpression)
                Dim x = Expr(c.InputExpression, s)
                Dim thens = c.WhenClauses.Select(Function(w) Expr(w.ThenExpression, s)).ToList()
                Dim els = If(c.ElseExpression Is Nothing, Nothing, Expr(c.ElseExpression, s))
                Dim t = CaseType(thens, els)
                Dim sb As New StringBuilder("(CASE")
                For i = 0 To thens.Count - 1
                    sb.Append(" WHEN " & Cmp(x, "=", Expr(c.WhenClauses(i).WhenExpression, s)) & " THEN " & ConvTo(thens(i), t).Sql)
                Next
                If els IsNot Nothing Then sb.Append(" ELSE " & ConvTo(els, t).Sql)
                Return New Ex(sb.Append(" END)").ToString(), t)
            Case TypeOf e Is IIfCall
                Dim c = DirectCast(e, IIfCall)
                Dim a = Expr(c.ThenExpression, s), b = Expr(c.ElseExpression, s)
                Dim t = SqlT.Higher(a.T, b.T)
                Return New Ex($"(CASE WHEN {Pred(c.Predicate, s)} THEN {ConvTo(a, t).Sql} ELSE {ConvTo(b, t).Sql} END)", t)
            Case TypeOf e Is LeftFunctionCall
                Dim p = DirectCast(e, LeftFunctionCall).Parameters
                Dim a = ConvTo(Expr(p(0), s), SqlT.TextT(-1))
                Return New Ex($"substr({a.Sql}, 1, {Expr(p(1), s).Sql})", a.T)
            Case TypeOf e Is RightFunctionCall
                Dim p = DirectCast(e, RightFunctionCall).Parameters
                Dim a = ConvTo(Expr(p(0), s), SqlT.TextT(-1)), n = Expr(p(1), s)
                Return New Ex($"(CASE WHEN {n.Sql} <= 0 THEN '' ELSE substr({a.Sql}, -({n.Sql})) END)", a.T)
            Case TypeOf e Is ParameterlessCall
                ' Every parameterless call gives the current time in this stub. CURRENT_USER,
                ' SESSION_USER, SYSTEM_USER and USER, which give a user name in SQL Server,
                ' therefore yield a datetime here.
                Return New Ex("t_now()", SqlT.DateT)
        End Select
        Throw Unsupported(e.GetType().Name)
    End Function

    Private Shared Function CaseType(thens As List(Of Ex), els As Ex) As SqlT
        Dim t = thens(0).T
        For Each x In thens : t = SqlT.Higher(t, x.T) : Next
        If els IsNot Nothing Then t = SqlT.Higher(t, els.T)
        Return t
    End Function

    ''' <summary>+ - * / %: '+' between texts is concatenation; otherwise text operands are converted to the other
    ''' operand's type (SQL Server's precedence) and the arithmetic is numeric.</summary>
    Private Function Arith(b As BinaryExpression, s As Scope) As Ex
        Dim a = Expr(b.FirstExpression, s), c = Expr(b.SecondExpression, s)
        Dim isAdd = b.BinaryExpressionType = BinaryExpressionType.Add
        If isAdd AndAlso (a.T.IsText OrElse c.T.IsText) AndAlso (a.T.IsText OrElse a.T.Kind = K.Null) AndAlso (c.T.IsText OrElse c.T.Kind = K.Null) Then
            Dim len = If(a.T.Len < 0 OrElse c.T.Len < 0 OrElse a.T.Len + c.T.Len > 4000, -1, a.T.Len + c.T.Len)
            Return New Ex($"({a.Sql} || {c.Sql})", SqlT.TextT(len))
        End If
        Dim t = SqlT.Higher(a.T, c.T)
        ' Date arithmetic is refused here, while SQL Server lets datetime plus or minus a number
        ' add or subtract days.
        If t.Kind = K.DateTime OrElse t.Kind = K.Binary Then Throw Unsupported("date or binary arithmetic")
        If t.IsText Then t = SqlT.FloatT
        If a.T.IsText Then a = ConvTo(a, t)
        If c.T.IsText Then c = ConvTo(c, t)
        If t.Kind = K.Dec Then t = New SqlT(K.Dec, , 38, Math.Max(a.T.Scale, c.T.Scale))
        Dim op As String
        Select Case b.BinaryExpressionType
            Case BinaryExpressionType.Add : op = "+"
            Case BinaryExpressionType.Subtract : op = "-"
            Case BinaryExpressionType.Multiply : op = "*"
            Case BinaryExpressionType.Divide
                op = "/"
                If t.Kind = K.Dec Then t = New SqlT(K.Dec, , 38, Math.Max(6, t.Scale))
            Case BinaryExpressionType.Modulo : op = "%"
            Case BinaryExpressionType.BitwiseAnd : op = "&"
            Case BinaryExpressionType.BitwiseOr : op = "|"
            Case Else : Throw Unsupported("operator " & b.BinaryExpressionType.ToString())
        End Select
        If t.Kind = K.Bit Then t = SqlT.IntT
        Return New Ex($"({a.Sql} {op} {c.Sql})", t)
    End Function

    Private Function Func(f As FunctionCall, s As Scope) As Ex
        ' Window functions, that is calls with an OVER clause, are refused by this stub, though
        ' SQL Server supports them.
        If f.CallTarget IsNot Nothing OrElse f.OverClause IsNot Nothing Then Throw Unsupported("this function call form")
        Dim name = f.FunctionName.Value.ToUpperInvariant()
        Dim ps = f.Parameters
        Dim distinct = If(f.UniqueRowFilter = UniqueRowFilter.Distinct, "DISTINCT ", "")
        Dim arg = Function(i As Integer) Expr(ps(i), s)
        Dim need = Sub(n As Integer)
                       If ps.Count <> n Then Throw New SqlErr(174, $"The {name.ToLowerInvariant()} function requires {n} argument(s).", 15)
                   End Sub
        Select Case name
            Case "ISNULL"
                need(2)
                Dim a = arg(0), b = arg(1)
                Dim t = If(a.T.Kind = K.Null, b.T, a.T)
                Return New Ex($"ifnull({a.Sql}, {ConvTo(b, t).Sql})", t)
            Case "CONCAT"
                If ps.Count < 2 Then Throw New SqlErr(189, "The concat function requires 2 to 254 arguments.", 15)
                Dim xs = ps.Select(Function(p) ConvTo(Expr(p, s), SqlT.TextT(-1))).ToList()
                Return New Ex("(" & String.Join(" || ", xs.Select(Function(x) $"ifnull({x.Sql}, '')")) & ")", SqlT.TextT(-1))
            Case "COUNT", "COUNT_BIG"
                Dim t = If(name = "COUNT", SqlT.IntT, SqlT.BigIntT)
                Dim star = TryCast(ps(0), ColumnReferenceExpression)
                If star IsNot Nothing AndAlso star.ColumnType = ColumnType.Wildcard Then Return New Ex("count(*)", t)
                Return New Ex($"count({distinct}{arg(0).Sql})", t)
            Case "SUM", "AVG"
                Dim a = arg(0)
                If a.T.IsText OrElse a.T.Kind = K.DateTime OrElse a.T.Kind = K.Binary Then
                    Throw New SqlErr(8117, $"Operand data type {a.T.Decl()} is invalid for {name.ToLowerInvariant()} operator.")
                End If
                Dim t As SqlT
                Select Case a.T.Kind
                    Case K.Dec : t = New SqlT(K.Dec, , 38, If(name = "AVG", Math.Max(6, a.T.Scale), a.T.Scale))
                    ' SUM or AVG over a bit value gives int here, whereas SQL Server rejects a bit
                    ' operand for these aggregates with error 8117.
                    Case K.Bit, K.TinyInt, K.SmallInt, K.Null : t = SqlT.IntT
                    Case Else : t = a.T
                End Select
                If name = "AVG" AndAlso t.IsInt Then Return New Ex($"CAST(avg({distinct}{a.Sql}) AS INTEGER)", t)
                Return New Ex($"{name.ToLowerInvariant()}({distinct}{a.Sql})", t)
            Case "MIN", "MAX"
                Dim a = arg(0)
                Return New Ex($"{name.ToLowerInvariant()}({a.Sql}{If(a.T.IsText, " COLLATE CIAS", "")})", a.T)
            Case "GETDATE", "CURRENT_TIMESTAMP", "SYSDATETIME", "GETUTCDATE"
                ' SYSDATETIME is typed datetime here, whereas SQL Server returns datetime2.
                Return New Ex(If(name = "GETUTCDATE", "t_utcnow()", "t_now()"), SqlT.DateT)
            Case "LEN"
                need(1) : Return New Ex($"length(rtrim({ConvTo(arg(0), SqlT.TextT(-1)).Sql}, ' '))", SqlT.IntT)
            Case "UPPER", "LOWER", "LTRIM", "RTRIM", "TRIM"
                need(1)
                Dim a = ConvTo(arg(0), SqlT.TextT(-1))
                Dim fn = name.ToLowerInvariant()
                Return New Ex(If(fn.EndsWith("trim"), $"{fn}({a.Sql}, ' ')", $"t_{fn}({a.Sql})"), a.T)
            Case "SUBSTRING"
                need(3)
                Dim a = ConvTo(arg(0), SqlT.TextT(-1))
                Return New Ex($"t_substr({a.Sql}, {arg(1).Sql}, {arg(2).Sql})", a.T)
            Case "REPLACE"
                need(3)
                Return New Ex($"replace({ConvTo(arg(0), SqlT.TextT(-1)).Sql}, {ConvTo(arg(1), SqlT.TextT(-1)).Sql}, {ConvTo(arg(2), SqlT.TextT(-1)).Sql})", SqlT.TextT(-1))
            Case "ABS"
                need(1) : Dim a = arg(0) : Return New Ex($"abs({a.Sql})", a.T)
            ' ROUND's optional third argument is ignored in this stub. In SQL Server a nonzero
            ' third argument truncates instead of rounding.
            Case "ROUND"
                Dim a = arg(0)
                Return New Ex($"round({a.Sql}, {arg(1).Sql})", a.T)
            Case "SCOPE_IDENTITY"
                Return New Ex("last_insert_rowid()", New SqlT(K.Dec, , 38, 0))
            Case "DB_NAME"
                ' DB_NAME ignores any argument here and always names the translator's current
                ' database. SQL Server's DB_NAME(id) names the database with that id.
                Return New Ex(Lit(Db), SqlT.TextT(128))
            Case "OBJECT_ID"
                need(1)
                Return New Ex($"(SELECT rowid FROM sqlite_master WHERE type = 'table' AND name = t_objname({arg(0).Sql}) COLLATE NOCASE)", SqlT.IntT)
        End Select
        Throw New SqlErr(195, $"'{f.FunctionName.Value}' is not a recognized built-in function name.", 15)
    End Function
End Class
