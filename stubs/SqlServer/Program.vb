' SQL Server stand-in for ImpressaoBelsaRia (SQL Server cannot run on these machines).
' It speaks TDS to System.Data.SqlClient and keeps each database as a SQLite file in a data folder. Each T-SQL batch
' is parsed with ScriptDom; DECLARE/SET/IF run here, and every other statement runs in SQLite, translated with the
' SQL Server behaviour the program relies on (see shared/notes/sql-inventory.md §4).
'
'   serve:  dotnet SqlServer.dll --port 1433 --data <folder>
'   script: dotnet SqlServer.dll --data <folder> --database <name> --script <file.sql>
Imports System.Net
Imports System.Net.Sockets
Imports System.Text.RegularExpressions
Imports System.Threading

Module Program
    Function Main(args As String()) As Integer
        Dim opts As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For i = 0 To args.Length - 1
            If args(i).StartsWith("--") AndAlso i + 1 < args.Length Then opts(args(i).Substring(2)) = args(i + 1) : i += 1
        Next
        If Not opts.ContainsKey("data") Then
            Console.Error.WriteLine("usage: SqlServer --port 1433 --data <folder>" & vbLf &
                                    "       SqlServer --data <folder> --database <name> --script <file.sql>")
            Return 2
        End If
        Dim eng As New Engine(opts("data"))
        If opts.ContainsKey("script") Then Return RunScript(eng, If(opts.GetValueOrDefault("database"), "master"), opts("script"))
        Return Serve(eng, Integer.Parse(If(opts.GetValueOrDefault("port"), "1433")))
    End Function

    Private Function Serve(eng As Engine, port As Integer) As Integer
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Try
            ' "localhost" may resolve to ::1 first; answer there too when the port is free.
            Dim v6 As New TcpListener(IPAddress.IPv6Loopback, port)
            v6.Start()
            StartAccepting(v6, eng)
        Catch ex As SocketException
        End Try
        Console.WriteLine($"listening on 127.0.0.1:{port}")
        Console.Out.Flush()
        StartAccepting(listener, eng)
        Thread.Sleep(Timeout.Infinite)
        Return 0
    End Function

    Private Sub StartAccepting(l As TcpListener, eng As Engine)
        Dim t As New Thread(Sub()
                                Do
                                    Dim c = l.AcceptTcpClient()
                                    c.NoDelay = True
                                    Dim conn As New TdsConnection(c, eng)
                                    Dim w As New Thread(AddressOf conn.Run) With {.IsBackground = True}
                                    w.Start()
                                Loop
                            End Sub) With {.IsBackground = True}
        t.Start()
    End Sub

    ''' <summary>Runs a T-SQL file split into batches on GO lines, as sqlcmd does; result sets go to stdout,
    ''' errors to stderr. Exit code 1 if any batch failed.</summary>
    Private Function RunScript(eng As Engine, database As String, file As String) As Integer
        Dim sess As New Session()
        Dim db = eng.FindDb(database)
        If db Is Nothing Then eng.CreateDatabase(database) : db = eng.FindDb(database)
        sess.Db = db : sess.LoginDb = db
        Dim failed = False
        Dim batches = Regex.Split(IO.File.ReadAllText(file), "^[ \t]*GO[ \t]*\r?$", RegexOptions.Multiline Or RegexOptions.IgnoreCase)
        For Each b In batches
            If b.Trim() = "" Then Continue For
            For Each o In eng.Execute(sess, b, Nothing, Nothing)
                If TypeOf o Is ErrorOut Then
                    Dim e = DirectCast(o, ErrorOut).Err
                    Console.Error.WriteLine($"Msg {e.Number}, Level {e.Cls}, State {e.State}, Line {e.Line}" & vbLf & e.Message)
                    failed = True
                ElseIf TypeOf o Is ResultSet Then
                    Dim rs = DirectCast(o, ResultSet)
                    Console.WriteLine(String.Join(vbTab, rs.Cols.Select(Function(c) c.Name)))
                    For Each row In rs.Rows
                        Console.WriteLine(String.Join(vbTab, row.Select(Function(v) If(v Is Nothing, "NULL", If(TypeOf v Is DateTime, CDate(v).ToString(DtFmt, Inv), Convert.ToString(v, Inv))))))
                    Next
                    Console.WriteLine($"({rs.Rows.Count} rows affected)")
                End If
            Next
        Next
        Return If(failed, 1, 0)
    End Function
End Module
