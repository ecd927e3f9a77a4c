' Part of the SQL Server stand-in: the databases (one SQLite file each) and the running of T-SQL batches.

''' <summary>What a batch sends back, in order: result sets, row counts, errors, database changes.</summary>
Public MustInherit Class Output
End Class
Public Class ResultSet
    Inherits Output
    Public Cols As List(Of OutCol)
    Public Rows As New List(Of Object())   ' .NET values: Long, Decimal, Double, DateTime, String, Byte(), Nothing
End Class
Public Class RowCount
    Inherits Output
    Public Count As Long
    Public Cmd As Integer
End Class
Public Class ErrorOut
    Inherits Output
    Public Err As SqlErr
End Class
Public Class DbChange
    Inherits Output
    Public NewDb As String
    Public OldDb As String
End Class

''' <summary>Per-connection state.</summary>
Public Class Session
    Public Db As String = "master"
    Public LoginDb As String = "master"
    Public NoCount As Boolean
    Public IdentityInsert As String   ' table under SET IDENTITY_INSERT ... ON
End Class

Public Class Variable
    Public T As SqlT
    Public Value As Object
End Class

Public Class Engine
    Public ReadOnly Dir As String
    ''' <summary>One batch at a time, as the connections share the SQLite connections.</summary>
    Public ReadOnly Lock As New Object
    Private ReadOnly Conns As New Dictionary(Of String, SqliteConnection)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly Tables As New Dictionary(Of String, TableInfo)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly Attached As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly Parsed As New Dictionary(Of String, Tuple(Of TSqlScript, IList(Of ParseError)))
    Public Shared ReadOnly SystemDbs As String() = {"master", "tempdb", "model", "msdb"}

    Public Sub New(dir As String)
        Me.Dir = Path.GetFullPath(dir)
        Directory.CreateDirectory(Me.Dir)
    End Sub

    ' ---------------------------------------------------------------- databases

    ''' <summary>The database's name as stored (names are case-insensitive), or Nothing when it does not exist.</summary>
    Public Function FindDb(name As String) As String
        If String.IsNullOrEmpty(name) Then Return Nothing
        Dim sys = SystemDbs.FirstOrDefault(Function(d) d.Equals(name, StringComparison.OrdinalIgnoreCase))
        If sys IsNot Nothing Then Return sys
        Return UserDbs().FirstOrDefault(Function(d) d.Equals(name, StringComparison.OrdinalIgnoreCase))
    End Function

    Public Function UserDbs() As List(Of String)
        Return Directory.GetFiles(Dir, "*.db").Select(Function(f) Path.GetFileNameWithoutExtension(f)).OrderBy(Function(n) n).ToList()
    End Function

    Public Sub CreateDatabase(name As String)
        If FindDb(name) IsNot Nothing Then Throw New SqlErr(1801, $"Database '{name}' already exists. Choose a different database name.")
        If name.IndexOfAny(Path.GetInvalidFileNameChars()) >= 0 Then Throw New SqlErr(50000, $"Invalid database name '{name}'.")
        Using c As New SqliteConnection("Data Source=" & Path.Combine(Dir, name & ".db"))
            c.Open()
            Using cmd = c.CreateCommand()
                cmd.CommandText = "PRAGMA journal_mode=WAL; PRAGMA user_version=1;"
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Public Function Conn(db As String) As SqliteConnection
        Dim c As SqliteConnection = Nothing
        If Conns.TryGetValue(db, c) Then Return c
        Dim isSys = SystemDbs.Contains(db, StringComparer.OrdinalIgnoreCase)
        ' Each system database is a private in-memory SQLite connection, so tables created in
        ' master, tempdb, model or msdb live only as long as this Engine. In SQL Server, master,
        ' model and msdb keep their contents across restarts.
        c = New SqliteConnection("Data Source=" & If(isSys, ":memory:", Path.Combine(Dir, db & ".db")))
        c.Open()
        Setup(c)
        Conns(db) = c
        Return c
    End Function

    ''' <summary>Registers the collation and functions the translated SQL uses.</summary>
    Private Shared Sub Setup(c As SqliteConnection)
        c.CreateCollation("CIAS", Function(a As String, b As String) CompareCI(a, b))
        Fn1(c, "t_int", Function(x) ToInt(x))
        Fn1(c, "t_bit", Function(x)
                            Dim i = ToInt(x, "bit")
                            Return If(i Is Nothing, Nothing, If(CLng(i) <> 0, 1L, 0L))
                        End Function)
        Fn1(c, "t_float", Function(x) ToFloat(x))
        Fn1(c, "t_dt", Function(x) ToDate(x))
        Fn1(c, "t_upper", Function(x) If(IsNull(x), Nothing, CStr(ToText(x)).ToUpperInvariant()))
        Fn1(c, "t_lower", Function(x) If(IsNull(x), Nothing, CStr(ToText(x)).ToLowerInvariant()))
        Fn1(c, "t_objname", Function(x) If(IsNull(x), Nothing, CStr(ToText(x)).Split("."c).Last().Trim("["c, "]"c, """"c)))
        c.CreateFunction("t_dec", Function(x As Object, s As Long) Guarded(Function() ToDec(x, CInt(s))), True)
        c.CreateFunction("t_str", Function(x As Object, n As Long, f As String) Guarded(Function() ToText(x, CInt(n), f)), True)
        c.CreateFunction("t_substr", Function(x As Object, st As Long, n As Long) Guarded(Function() SubStr(x, st, n)), True)
        c.CreateFunction("t_now", Function() DateTime.Now.ToString(DtFmt, Inv), False)
        c.CreateFunction("t_utcnow", Function() DateTime.UtcNow.ToString(DtFmt, Inv), False)
        Using cmd = c.CreateCommand()
            cmd.CommandText = "PRAGMA busy_timeout=10000; PRAGMA synchronous=NORMAL;"
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Private Shared Sub Fn1(c As SqliteConnection, name As String, f As Func(Of Object, Object))
        c.CreateFunction(name, Function(x As Object) Guarded(Function() f(If(TypeOf x Is DBNull, Nothing, x))), True)
    End Sub

    ''' <summary>Runs a conversion inside SQLite; a T-SQL error travels through SQLite coded as #number#message#.</summary>
    Private Shared Function Guarded(f As Func(Of Object)) As Object
        Try
            Return If(f(), DBNull.Value)
        Catch ex As SqlErr
            Throw New Exception($"#{ex.Number}#{ex.Message}#")
        End Try
    End Function

    Private Shared Function SubStr(x As Object, st As Long, n As Long) As Object
        If IsNull(x) Then Return Nothing
        Dim s = CStr(ToText(x))
        Dim a = CInt(Math.Max(st, 1)) - 1, e = CInt(Math.Min(st + n - 1, s.Length))
        If n < 0 Then Throw New SqlErr(537, "Invalid length parameter passed to the LEFT or SUBSTRING function.")
        Return If(e <= a, "", s.Substring(a, e - a))
    End Function

    ' ---------------------------------------------------------------- schema

    ''' <summary>A table of database db (or of dbPart, a 3-part name), sys.databases and sys.tables; Nothing if none.</summary>
    Public Function GetTable(db As String, dbPart As String, schema As String, name As String) As TableInfo
        If schema IsNot Nothing AndAlso schema.Equals("sys", StringComparison.OrdinalIgnoreCase) Then Return SysView(db, name)
        Dim prefix = ""
        If dbPart IsNot Nothing AndAlso Not dbPart.Equals(db, StringComparison.OrdinalIgnoreCase) Then
            Dim other = FindDb(dbPart)
            ' A three-part name that points at a system database fails here with 911. SQL Server
            ' accepts such references, for example master.sys.databases.
            If other Is Nothing OrElse SystemDbs.Contains(other, StringComparer.OrdinalIgnoreCase) Then
                Throw New SqlErr(911, $"Database '{dbPart}' does not exist. Make sure that the name is entered correctly.")
            End If
            Dim alias_ = "db_" & other.ToLowerInvariant()
            If Attached.Add(db & "|" & alias_) Then
                Exec(db, $"ATTACH DATABASE {Translator.Lit(Path.Combine(Dir, other & ".db"))} AS {Translator.Q(alias_)}")
            End If
            prefix = Translator.Q(alias_) & "."
        End If
        Dim key = db & "|" & prefix & "|" & name
        Dim ti As TableInfo = Nothing
        If Tables.TryGetValue(key, ti) Then Return ti
        Using cmd = Conn(db).CreateCommand()
            cmd.CommandText = $"PRAGMA {prefix}table_info({Translator.Q(name)})"
            Using r = cmd.ExecuteReader()
                While r.Read()
                    If ti Is Nothing Then ti = New TableInfo With {.Name = name}
                    Dim decl = r.GetString(2)
                    ti.Cols.Add(New ColInfo With {.Name = r.GetString(1), .T = SqlT.FromDecl(decl), .NotNull = r.GetInt64(3) <> 0,
                        .HasDefault = Not r.IsDBNull(4), .Identity = r.GetInt64(5) = 1 AndAlso decl.Equals("INTEGER", StringComparison.OrdinalIgnoreCase)})
                End While
            End Using
        End Using
        If ti Is Nothing Then Return Nothing
        Using cmd = Conn(db).CreateCommand()
            cmd.CommandText = $"SELECT name FROM {prefix}sqlite_master WHERE type = 'table' AND name = $n COLLATE NOCASE"
            cmd.Parameters.AddWithValue("$n", name)
            ti.Name = CStr(cmd.ExecuteScalar())
        End Using
        ti.SqlRef = prefix & Translator.Q(ti.Name)
        Tables(key) = ti
        Return ti
    End Function

    Private Function SysView(db As String, name As String) As TableInfo
        Dim ti As New TableInfo With {.Name = name, .IsTable = False}
        Select Case name.ToLowerInvariant()
            Case "databases"
                Dim all = SystemDbs.Concat(UserDbs()).ToList()
                ' sys.databases has only name and database_id here, and user ids follow the
                ' alphabetical order of the .db files. SQL Server exposes many more columns and
                ' gives ids when each database is created.
                ti.SqlRef = "(" & String.Join(" UNION ALL ", all.Select(Function(d, i) $"SELECT {Translator.Lit(d)} AS name, {i + 1} AS database_id")) & ")"
                ti.Cols.Add(New ColInfo With {.Name = "name", .T = SqlT.TextT(128)})
                ti.Cols.Add(New ColInfo With {.Name = "database_id", .T = SqlT.IntT})
            Case "tables", "objects"
                ' Only user tables are listed, each with type 'U' and its SQLite rowid as
                ' object_id. SQL Server's sys.objects also lists constraints, views, procedures
                ' and other objects.
                ti.SqlRef = "(SELECT name AS name, rowid AS object_id, 'U' AS type FROM sqlite_master WHERE type = 'table' AND name NOT LIKE 'sqlite%')"
                ti.Cols.Add(New ColInfo With {.Name = "name", .T = SqlT.TextT(128)})
                ti.Cols.Add(New ColInfo With {.Name = "object_id", .T = SqlT.IntT})
                ti.Cols.Add(New ColInfo With {.Name = "type", .T = SqlT.TextT(2)})
            Case Else
                Return Nothing
        End Select
        Return ti
    End Function

    Public Sub SchemaChanged()
        Tables.Clear()
    End Sub

    Private Sub Exec(db As String, sql As String)
        Using cmd = Conn(db).CreateCommand()
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ' ---------------------------------------------------------------- batches

    ''' <summary>Parses T-SQL (QUOTED_IDENTIFIER on), with a cache: the program sends the same texts over and over.</summary>
    Public Function Parse(sql As String) As Tuple(Of TSqlScript, IList(Of ParseError))
        SyncLock Lock
            Dim r As Tuple(Of TSqlScript, IList(Of ParseError)) = Nothing
            If Parsed.TryGetValue(sql, r) Then Return r
            Dim errs As IList(Of ParseError) = Nothing
            Dim frag = New TSql160Parser(True).Parse(New StringReader(sql), errs)
            r = Tuple.Create(TryCast(frag, TSqlScript), errs)
            If Parsed.Count > 2000 Then Parsed.Clear()
            Parsed(sql) = r
            Return r
        End SyncLock
    End Function

    ''' <summary>Runs one batch (with the parameters of an sp_executesql call, if any) and returns what it sends back.</summary>
    Public Function Execute(sess As Session, sql As String, params As List(Of Variable), paramNames As List(Of String)) As List(Of Output)
        SyncLock Lock
            Dim outs As New List(Of Output)
            Dim run As New BatchRun(Me, sess, outs)
            If params IsNot Nothing Then
                For i = 0 To params.Count - 1
                    run.Vars(paramNames(i)) = params(i)
                    run.VarTypes(paramNames(i)) = params(i).T
                Next
            End If
            Try
                Dim p = Parse(sql)
                If p.Item2.Count > 0 Then
                    Dim e = p.Item2(0)
                    ' Every parse error becomes error 102 with the parser's message, and only the
                    ' first one is sent back. SQL Server has its own numbers and wording for each
                    ' syntax error.
                    Throw New SqlErr(102, e.Message, 15) With {.Line = e.Line}
                End If
                Dim stmts = p.Item1.Batches.SelectMany(Function(b) b.Statements).ToList()
                For Each st In stmts
                    run.Compile(st)
                Next
                For Each st In stmts
                    Try
                        run.Run(st)
                    Catch ex As SqlErr When Not ex.Abort
                        If ex.Line <= 1 Then ex.Line = st.StartLine
                        outs.Add(New ErrorOut With {.Err = ex})
                    End Try
                Next
            Catch ex As SqlErr
                outs.Add(New ErrorOut With {.Err = ex})
            Catch ex As SqliteException
                outs.Add(New ErrorOut With {.Err = SqlErr.FromSqlite(ex)})
            Catch ex As Exception
                outs.Add(New ErrorOut With {.Err = New SqlErr(50000, "SQL Server stand-in internal error: " & ex.Message)})
            End Try
            Return outs
        End SyncLock
    End Function

    ''' <summary>CREATE TABLE in SQLite: declared types kept (nvarchar(50), decimal(18,2)...), text columns collate CIAS,
    ''' an IDENTITY column becomes INTEGER PRIMARY KEY AUTOINCREMENT.</summary>
    Public Sub CreateTable(db As String, ct As CreateTableStatement, tr As Translator)
        Dim so = ct.SchemaObjectName
        If so.DatabaseIdentifier IsNot Nothing AndAlso Not so.DatabaseIdentifier.Value.Equals(db, StringComparison.OrdinalIgnoreCase) Then Throw New SqlErr(50000, "The SQL Server stand-in creates tables in the current database only.")
        Dim name = so.BaseIdentifier.Value
        ' Temporary tables are refused here, while SQL Server creates #tables in tempdb.
        If name.StartsWith("#") Then Throw New SqlErr(50000, "The SQL Server stand-in does not support temporary tables.")
        If GetTable(db, Nothing, Nothing, name) IsNot Nothing Then Throw New SqlErr(2714, $"There is already an object named '{name}' in the database.") With {.Abort = False}
        Dim defs As New List(Of String)
        Dim identityCol As String = Nothing
        For Each cd In ct.Definition.ColumnDefinitions
            If cd.ComputedColumnExpression IsNot Nothing Then Throw New SqlErr(50000, "The SQL Server stand-in does not support computed columns.")
            Dim t = SqlT.FromRef(cd.DataType, 1)
            Dim d = Translator.Q(cd.ColumnIdentifier.Value) & " "
            If cd.IdentityOptions IsNot Nothing Then
                ' The IDENTITY seed and increment are ignored: AUTOINCREMENT always starts at 1
                ' and steps by 1. SQL Server honours IDENTITY(seed, increment).
                d &= "INTEGER PRIMARY KEY AUTOINCREMENT"
                identityCol = cd.ColumnIdentifier.Value
            Else
                d &= t.Decl() & If(t.IsText, " COLLATE CIAS", "")
                For Each c In cd.Constraints
                    Dim nc = TryCast(c, NullableConstraintDefinition)
                    ' Only NOT NULL, PRIMARY KEY and UNIQUE column constraints are carried over.
                    ' CHECK and FOREIGN KEY constraints are silently dropped, so they are not
                    ' enforced as they would be in SQL Server.
                    If nc IsNot Nothing AndAlso Not nc.Nullable Then d &= " NOT NULL"
                    Dim uc = TryCast(c, UniqueConstraintDefinition)
                    If uc IsNot Nothing Then d &= If(uc.IsPrimaryKey, " PRIMARY KEY", " UNIQUE")
                Next
                If cd.DefaultConstraint IsNot Nothing Then
                    Dim dx = tr.Expr(cd.DefaultConstraint.Expression, New Scope())
                    d &= " DEFAULT (" & If(dx.Sql = "t_now()", "strftime('%Y-%m-%d %H:%M:%f', 'now', 'localtime')", Translator.ConvTo(dx, t).Sql) & ")"
                End If
            End If
            defs.Add(d)
        Next
        For Each tc In ct.Definition.TableConstraints
            Dim uc = TryCast(tc, UniqueConstraintDefinition)
            ' Table-level CHECK and FOREIGN KEY constraints are skipped without an error, unlike
            ' SQL Server, which enforces them.
            If uc Is Nothing Then Continue For
            Dim cols = uc.Columns.Select(Function(c) c.Column.MultiPartIdentifier.Identifiers.Last().Value).ToList()
            If uc.IsPrimaryKey AndAlso identityCol IsNot Nothing AndAlso cols.Count = 1 AndAlso cols(0).Equals(identityCol, StringComparison.OrdinalIgnoreCase) Then Continue For
            defs.Add(If(uc.IsPrimaryKey, "PRIMARY KEY (", "UNIQUE (") & String.Join(", ", cols.Select(Function(c) Translator.Q(c))) & ")")
        Next
        Exec(db, "CREATE TABLE " & Translator.Q(name) & " (" & String.Join(", ", defs) & ")")
        SchemaChanged()
    End Sub

    Public Sub DropTable(db As String, name As String)
        Dim ti = GetTable(db, Nothing, Nothing, name)
        If ti Is Nothing Then Throw New SqlErr(3701, $"Cannot drop the table '{name}', because it does not exist or you do not have permission.")
        Exec(db, "DROP TABLE " & Translator.Q(ti.Name))
        SchemaChanged()
    End Sub

    ''' <summary>The SQLite command of a translated statement, with its variables bound.</summary>
    Private Function Comando(db As String, c As Compiled, vars As Func(Of String, Object)) As SqliteCommand
        Dim cmd = Conn(db).CreateCommand()
        cmd.CommandText = c.Sql
        For Each v In c.Vars
            cmd.Parameters.AddWithValue(Translator.ParamName(v), If(vars(v), DBNull.Value))
        Next
        Return cmd
    End Function

    ''' <summary>Runs translated SQL; a SELECT gives a result set typed from the translation.</summary>
    Public Function RunCompiled(db As String, c As Compiled, vars As Func(Of String, Object)) As Output
        Using cmd = Comando(db, c, vars)
            Try
                If c.Cols Is Nothing Then Return New RowCount With {.Count = cmd.ExecuteNonQuery(), .Cmd = c.Cmd}
                Dim rs As New ResultSet With {.Cols = c.Cols.Select(Function(x) New OutCol(x.Name, x.T.Copy())).ToList()}
                Using r = cmd.ExecuteReader()
                    While r.Read()
                        Dim row(rs.Cols.Count - 1) As Object
                        For i = 0 To row.Length - 1
                            row(i) = ToClr(r.GetValue(i), rs.Cols(i).T)
                        Next
                        rs.Rows.Add(row)
                    End While
                End Using
                Return rs
            Catch ex As SqliteException
                Throw SqlErr.FromSqlite(ex)
            End Try
        End Using
    End Function

    ''' <summary>Single value of "SELECT expr".</summary>
    Public Function RunScalar(db As String, c As Compiled, vars As Func(Of String, Object)) As Object
        Using cmd = Comando(db, c, vars)
            Try
                Dim r = cmd.ExecuteScalar()
                Return If(TypeOf r Is DBNull, Nothing, r)
            Catch ex As SqliteException
                Throw SqlErr.FromSqlite(ex)
            End Try
        End Using
    End Function

    ''' <summary>A stored value as the .NET value of its T-SQL type (what goes on the wire). Widens the column type
    ''' when a value does not fit it (e.g. longer text than declared).</summary>
    Public Shared Function ToClr(v As Object, t As SqlT) As Object
        If IsNull(v) Then Return Nothing
        Select Case t.Kind
            Case K.Null
                If TypeOf v Is Long Then t.Kind = K.BigInt : Return v
                If TypeOf v Is Double Then t.Kind = K.Float : Return v
                If TypeOf v Is Byte() Then t.Kind = K.Binary : Return v
                t.Kind = K.Text : Return ToClr(v, t)
            Case K.Bit, K.TinyInt, K.SmallInt, K.Int, K.BigInt
                Dim l = CLng(ToInt(v, t.Decl()))
                If t.Kind = K.TinyInt AndAlso (l < 0 OrElse l > 255) OrElse t.Kind = K.SmallInt AndAlso (l < Short.MinValue OrElse l > Short.MaxValue) Then t.Kind = K.Int
                If t.Kind = K.Int AndAlso (l > Integer.MaxValue OrElse l < Integer.MinValue) Then t.Kind = K.BigInt
                If t.Kind = K.Bit Then l = If(l <> 0, 1, 0)
                Return l
            Case K.Money, K.Dec
                t.Scale = Math.Min(t.Scale, 28)
                Dim d = If(TypeOf v Is Long, CDec(CLng(v)), CDec(Math.Round(CDbl(ToFloat(v, True)), Math.Min(t.Scale, 15), MidpointRounding.AwayFromZero)))
                Dim intDigits = Decimal.Truncate(Math.Abs(d)).ToString(Inv).TrimStart("0"c).Length
                If intDigits > t.Prec - t.Scale Then t.Prec = Math.Min(38, intDigits + t.Scale)
                Return Math.Round(d, t.Scale)
            Case K.Float : Return CDbl(ToFloat(v))
            Case K.DateTime : Return StoredToDate(v)
            Case K.Binary : Return If(TypeOf v Is Byte(), v, Encoding.Unicode.GetBytes(CStr(ToText(v))))
            Case Else
                Dim s = CStr(ToText(v))
                If t.Len >= 0 AndAlso s.Length > t.Len Then t.Len = If(s.Length > 4000, -1, s.Length)
                Return s
        End Select
    End Function
End Class

''' <summary>One batch: variables, the compile pass (translation of every statement before any runs, so an unknown
''' column stops the whole batch, as in SQL Server) and the run pass (DECLARE, SET, IF...ELSE, BEGIN...END here;
''' everything else in SQLite).</summary>
Public Class BatchRun
    Private ReadOnly Eng As Engine
    Private ReadOnly Sess As Session
    Private ReadOnly Outs As List(Of Output)
    Public ReadOnly Vars As New Dictionary(Of String, Variable)(StringComparer.OrdinalIgnoreCase)
    Public ReadOnly VarTypes As New Dictionary(Of String, SqlT)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly Comp As New Dictionary(Of TSqlFragment, Compiled)

    Public Sub New(eng As Engine, sess As Session, outs As List(Of Output))
        Me.Eng = eng : Me.Sess = sess : Me.Outs = outs
    End Sub

    Private Function Tr() As Translator
        Return New Translator(Eng, Sess.Db, VarTypes)
    End Function

    Public Sub Compile(st As TSqlStatement)
        Try
            If TypeOf st Is DeclareVariableStatement Then
                For Each d In DirectCast(st, DeclareVariableStatement).Declarations
                    Dim name = d.VariableName.Value
                    If VarTypes.ContainsKey(name) Then Throw New SqlErr(134, $"The variable name '{name}' has already been declared. Variable names must be unique within a query batch or stored procedure.", 15)
                    ' Table variables are refused here, while SQL Server supports DECLARE @t TABLE
                    ' (...).
                    If d.DataType Is Nothing Then Throw New SqlErr(50000, "The SQL Server stand-in does not support table variables or cursors.")
                    VarTypes(name) = SqlT.FromRef(d.DataType, 1)
                    If d.Value IsNot Nothing Then Comp(d) = Tr().Scalar(d.Value)
                Next
            ElseIf TypeOf st Is SetVariableStatement Then
                Dim sv = DirectCast(st, SetVariableStatement)
                If sv.Expression Is Nothing OrElse sv.AssignmentKind <> AssignmentKind.Equals Then Throw New SqlErr(50000, "The SQL Server stand-in supports only SET @variable = expression.")
                Tr().Expr(sv.Variable, New Scope())
                Comp(st) = Tr().Scalar(sv.Expression)
            ElseIf TypeOf st Is IfStatement Then
                Dim i = DirectCast(st, IfStatement)
                Comp(st) = Tr().Condition(i.Predicate)
                Compile(i.ThenStatement)
                If i.ElseStatement IsNot Nothing Then Compile(i.ElseStatement)
            ElseIf TypeOf st Is BeginEndBlockStatement Then
                For Each s In DirectCast(st, BeginEndBlockStatement).StatementList.Statements
                    Compile(s)
                Next
            ElseIf TypeOf st Is SelectStatement OrElse TypeOf st Is InsertStatement OrElse TypeOf st Is UpdateStatement OrElse TypeOf st Is DeleteStatement Then
                Comp(st) = Tr().Statement(st)
            End If
        Catch ex As SqlErr When ex.Deferred
            ' a table that does not exist yet: SQL Server resolves it when the statement runs
        Catch ex As SqlErr
            If ex.Line <= 1 Then ex.Line = st.StartLine
            Throw
        End Try
    End Sub

    Private Function VarValue(name As String) As Object
        Dim v As Variable = Nothing
        Return If(Vars.TryGetValue(name, v), v.Value, Nothing)
    End Function

    Private Function Compiled(st As TSqlFragment, make As Func(Of Compiled)) As Compiled
        Dim c As Compiled = Nothing
        If Comp.TryGetValue(st, c) Then Return c
        c = make()
        Comp(st) = c
        Return c
    End Function

    Private Sub Assign(name As String, value As Object)
        Dim t = VarTypes(name)
        Vars(name) = New Variable With {.T = t, .Value = Coerce(value, t)}
    End Sub

    Public Sub Run(st As TSqlStatement)
        Try
            RunInner(st)
        Catch ex As SqlErr
            If ex.Line <= 1 Then ex.Line = st.StartLine
            Throw
        End Try
    End Sub

    Private Sub RunInner(st As TSqlStatement)
        Dim db = Sess.Db
        If TypeOf st Is DeclareVariableStatement Then
            For Each d In DirectCast(st, DeclareVariableStatement).Declarations
                Dim name = d.VariableName.Value
                Vars(name) = New Variable With {.T = VarTypes(name)}
                If d.Value IsNot Nothing Then Assign(name, Eng.RunScalar(db, Compiled(d, Function() Tr().Scalar(d.Value)), AddressOf VarValue))
            Next
        ElseIf TypeOf st Is SetVariableStatement Then
            Dim sv = DirectCast(st, SetVariableStatement)
            Assign(sv.Variable.Name, Eng.RunScalar(db, Compiled(st, Function() Tr().Scalar(sv.Expression)), AddressOf VarValue))
        ElseIf TypeOf st Is IfStatement Then
            Dim i = DirectCast(st, IfStatement)
            Dim cond = Eng.RunScalar(db, Compiled(st, Function() Tr().Condition(i.Predicate)), AddressOf VarValue)
            If CLng(cond) = 1 Then
                Run(i.ThenStatement)
            ElseIf i.ElseStatement IsNot Nothing Then
                Run(i.ElseStatement)
            End If
        ElseIf TypeOf st Is BeginEndBlockStatement Then
            For Each s In DirectCast(st, BeginEndBlockStatement).StatementList.Statements
                Run(s)
            Next
        ElseIf TypeOf st Is SelectStatement OrElse TypeOf st Is InsertStatement OrElse TypeOf st Is UpdateStatement OrElse TypeOf st Is DeleteStatement Then
            Dim c = Compiled(st, Function() Tr().Statement(st))
            If c.IdentityTable IsNot Nothing AndAlso Not c.IdentityTable.Equals(Sess.IdentityInsert, StringComparison.OrdinalIgnoreCase) Then
                Throw New SqlErr(544, $"Cannot insert explicit value for identity column in table '{c.IdentityTable}' when IDENTITY_INSERT is set to OFF.") With {.Abort = False}
            End If
            Outs.Add(Eng.RunCompiled(db, c, AddressOf VarValue))
        ElseIf TypeOf st Is CreateTableStatement Then
            Eng.CreateTable(db, DirectCast(st, CreateTableStatement), Tr())
        ElseIf TypeOf st Is DropTableStatement Then
            For Each o In DirectCast(st, DropTableStatement).Objects
                Eng.DropTable(db, o.BaseIdentifier.Value)
            Next
        ElseIf TypeOf st Is TruncateTableStatement Then
            Dim ti = Eng.GetTable(db, Nothing, Nothing, DirectCast(st, TruncateTableStatement).TableName.BaseIdentifier.Value)
            If ti Is Nothing Then Throw New SqlErr(4701, "Cannot find the object because it does not exist or you do not have permissions.")
            ' The rows are removed with a plain DELETE, so the AUTOINCREMENT counter is not reset.
            ' In SQL Server, TRUNCATE TABLE resets the identity to its seed.
            Eng.RunCompiled(db, New Compiled With {.Sql = "DELETE FROM " & ti.SqlRef}, AddressOf VarValue)
        ElseIf TypeOf st Is CreateDatabaseStatement Then
            Eng.CreateDatabase(DirectCast(st, CreateDatabaseStatement).DatabaseName.Value)
        ElseIf TypeOf st Is UseStatement Then
            Dim name = DirectCast(st, UseStatement).DatabaseName.Value
            Dim found = Eng.FindDb(name)
            If found Is Nothing Then Throw New SqlErr(911, $"Database '{name}' does not exist. Make sure that the name is entered correctly.")
            Outs.Add(New DbChange With {.NewDb = found, .OldDb = Sess.Db})
            Sess.Db = found
        ElseIf TypeOf st Is PredicateSetStatement Then
            Dim ps = DirectCast(st, PredicateSetStatement)
            ' Only SET NOCOUNT is recorded. Other options such as ANSI_NULLS or XACT_ABORT are
            ' accepted but have no effect, while SQL Server changes behaviour for them.
            If (ps.Options And SetOptions.NoCount) <> 0 Then Sess.NoCount = ps.IsOn
        ElseIf TypeOf st Is SetIdentityInsertStatement Then
            Dim si = DirectCast(st, SetIdentityInsertStatement)
            Dim ti = Eng.GetTable(db, Nothing, Nothing, si.Table.BaseIdentifier.Value)
            If ti Is Nothing Then Throw New SqlErr(208, $"Invalid object name '{si.Table.BaseIdentifier.Value}'.")
            If Not ti.Cols.Any(Function(x) x.Identity) Then Throw New SqlErr(8106, $"Table '{ti.Name}' does not have the identity property. Cannot perform SET operation.")
            ' Turning the option ON for one table silently replaces any other table that has it
            ' ON, and turning it OFF for any table clears it. SQL Server raises an error when a
            ' second table is set ON while another still is.
            Sess.IdentityInsert = If(si.IsOn, ti.Name, Nothing)
        ElseIf TypeOf st Is SetCommandStatement OrElse TypeOf st Is SetTransactionIsolationLevelStatement Then
            ' SET DATEFORMAT/LANGUAGE/isolation level...: nothing to do here
        Else
            ' Any statement not handled above fails with error 50000, for example BEGIN
            ' TRANSACTION, EXEC or CREATE PROCEDURE, all of which SQL Server runs.
            Throw New SqlErr(50000, $"The SQL Server stand-in does not support the statement {st.GetType().Name.Replace("Statement", "")}.")
        End If
    End Sub
End Class
