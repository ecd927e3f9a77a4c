' Part of the SQL Server stand-in: T-SQL types, value conversions (SQL Server rules) and T-SQL errors.
Imports System.Text.RegularExpressions

''' <summary>Type families the stand-in knows, in no particular order (see SqlT.Rank for precedence).</summary>
Public Enum K
    Null
    Bit
    TinyInt
    SmallInt
    Int
    BigInt
    Money
    Dec
    Float
    DateTime
    Text
    Binary
End Enum

''' <summary>A T-SQL data type: family plus length (chars/bytes, -1 = max) or precision/scale.</summary>
Public Class SqlT
    Public Kind As K
    Public Len As Integer = -1
    Public Prec As Integer = 18
    Public Scale As Integer = 0

    Public Sub New(kind As K, Optional len As Integer = -1, Optional prec As Integer = 18, Optional scale As Integer = 0)
        Me.Kind = kind : Me.Len = len : Me.Prec = prec : Me.Scale = scale
        ' smallmoney also ends up here (see FromName), so in this stub it gets money's precision
        ' 19, unlike SQL Server, where smallmoney is a narrower type of its own.
        If kind = K.Money Then Me.Prec = 19 : Me.Scale = 4
    End Sub

    Public Shared ReadOnly NullT As New SqlT(K.Null)
    Public Shared ReadOnly IntT As New SqlT(K.Int)
    Public Shared ReadOnly BigIntT As New SqlT(K.BigInt)
    Public Shared ReadOnly FloatT As New SqlT(K.Float)
    Public Shared ReadOnly DateT As New SqlT(K.DateTime)
    Public Shared Function TextT(len As Integer) As SqlT
        Return New SqlT(K.Text, len)
    End Function

    Public Function Copy() As SqlT
        Return New SqlT(Kind, Len, Prec, Scale)
    End Function
    Public ReadOnly Property IsText As Boolean
        Get
            Return Kind = K.Text
        End Get
    End Property
    Public ReadOnly Property IsInt As Boolean
        Get
            Return Kind >= K.Bit AndAlso Kind <= K.BigInt
        End Get
    End Property
    Public ReadOnly Property IsNum As Boolean
        Get
            Return Kind >= K.Bit AndAlso Kind <= K.Float
        End Get
    End Property

    ''' <summary>SQL Server data type precedence (higher wins in an expression).</summary>
    Public ReadOnly Property Rank As Integer
        Get
            Select Case Kind
                Case K.DateTime : Return 20
                Case K.Float : Return 19
                Case K.Dec : Return 18
                Case K.Money : Return 17
                Case K.BigInt : Return 16
                Case K.Int : Return 15
                Case K.SmallInt : Return 14
                Case K.TinyInt : Return 13
                Case K.Bit : Return 12
                Case K.Text : Return 5
                Case K.Binary : Return 4
                Case Else : Return 0
            End Select
        End Get
    End Property

    Public Shared Function Higher(a As SqlT, b As SqlT) As SqlT
        ' Two decimals always combine to precision 38 and the larger scale in this stub, unlike
        ' SQL Server, which works out the result precision and scale from the operator and both
        ' operands.
        If a.Kind = K.Dec AndAlso b.Kind = K.Dec Then Return New SqlT(K.Dec, , 38, Math.Max(a.Scale, b.Scale))
        If a.Kind = K.Text AndAlso b.Kind = K.Text Then Return TextT(If(a.Len < 0 OrElse b.Len < 0, -1, Math.Max(a.Len, b.Len)))
        Return If(b.Rank > a.Rank, b, a)
    End Function

    ''' <summary>The column type as written in the SQLite schema (and read back by FromDecl).</summary>
    Public Function Decl() As String
        Select Case Kind
            Case K.Bit : Return "bit"
            Case K.TinyInt : Return "tinyint"
            Case K.SmallInt : Return "smallint"
            Case K.Int : Return "int"
            Case K.BigInt : Return "bigint"
            Case K.Money : Return "money"
            Case K.Dec : Return $"decimal({Prec},{Scale})"
            Case K.Float : Return "float"
            Case K.DateTime : Return "datetime"
            Case K.Binary : Return $"varbinary({Len})"
            Case Else : Return $"nvarchar({Len})"
        End Select
    End Function

    Public Overrides Function ToString() As String
        Return Decl()
    End Function

    ''' <summary>Maps a T-SQL type name to a SqlT; Nothing if unknown.</summary>
    Public Shared Function FromName(name As String, p1 As Integer?, p2 As Integer?, isMax As Boolean, defaultLen As Integer) As SqlT
        Select Case name.ToLowerInvariant()
            Case "bit" : Return New SqlT(K.Bit)
            Case "tinyint" : Return New SqlT(K.TinyInt)
            Case "smallint" : Return New SqlT(K.SmallInt)
            Case "int", "integer" : Return New SqlT(K.Int)
            Case "bigint" : Return New SqlT(K.BigInt)
            Case "money", "smallmoney" : Return New SqlT(K.Money)
            Case "decimal", "numeric", "dec" : Return New SqlT(K.Dec, , If(p1, 18), If(p2, 0))
            Case "float", "real", "double" : Return New SqlT(K.Float)
            ' Every date and time type becomes datetime in this stub, so time gains a date and
            ' datetimeoffset loses its offset; SQL Server keeps each type distinct.
            Case "datetime", "smalldatetime", "date", "datetime2", "time", "datetimeoffset" : Return New SqlT(K.DateTime)
            Case "text", "ntext", "xml" : Return TextT(-1)
            Case "sysname" : Return TextT(128)
            Case "uniqueidentifier" : Return TextT(36)
            ' Fixed-length char and nchar map to the same variable-length text as varchar, so
            ' values are not padded with trailing spaces the way SQL Server pads them.
            Case "char", "varchar", "nchar", "nvarchar"
                Return TextT(If(isMax, -1, If(p1, defaultLen)))
            Case "binary", "varbinary" : Return New SqlT(K.Binary, If(isMax, -1, If(p1, defaultLen)))
            Case "image", "timestamp", "rowversion" : Return New SqlT(K.Binary, -1)
            Case Else : Return Nothing
        End Select
    End Function

    Private Shared ReadOnly DeclRx As New Regex("^\s*(\w+)\s*(?:\(\s*(-?\d+|max)\s*(?:,\s*(\d+))?\s*\))?", RegexOptions.IgnoreCase)

    ''' <summary>Reads a declared column type back from SQLite (e.g. "nvarchar(50)", "decimal(18,2)", "INTEGER").</summary>
    Public Shared Function FromDecl(decl As String) As SqlT
        Dim m = DeclRx.Match(If(decl, ""))
        If Not m.Success Then Return TextT(-1)
        Dim isMax = m.Groups(2).Value.Equals("max", StringComparison.OrdinalIgnoreCase) OrElse m.Groups(2).Value = "-1"
        Dim p1 As Integer? = Nothing, p2 As Integer? = Nothing
        If m.Groups(2).Success AndAlso Not isMax Then p1 = Integer.Parse(m.Groups(2).Value)
        If m.Groups(3).Success Then p2 = Integer.Parse(m.Groups(3).Value)
        Return If(FromName(m.Groups(1).Value, p1, p2, isMax, 1), TextT(-1))
    End Function

    ''' <summary>Type of a ScriptDom data type reference (DECLARE, CONVERT, CREATE TABLE).</summary>
    Public Shared Function FromRef(dt As DataTypeReference, defaultLen As Integer) As SqlT
        Dim p1 As Integer? = Nothing, p2 As Integer? = Nothing, isMax = False
        Dim pd = TryCast(dt, ParameterizedDataTypeReference)
        If pd IsNot Nothing Then
            For i = 0 To pd.Parameters.Count - 1
                Dim lit = pd.Parameters(i)
                If TypeOf lit Is MaxLiteral Then
                    isMax = True
                Else
                    Dim v = Integer.Parse(lit.Value, CultureInfo.InvariantCulture)
                    If i = 0 Then p1 = v Else p2 = v
                End If
            Next
        End If
        Dim t = FromName(dt.Name.BaseIdentifier.Value, p1, p2, isMax, defaultLen)
        If t Is Nothing Then Throw New SqlErr(2715, $"Column, parameter, or variable: Cannot find data type {dt.Name.BaseIdentifier.Value}.")
        Return t
    End Function
End Class

''' <summary>A T-SQL error as SQL Server would report it (number, class, message).</summary>
Public Class SqlErr
    Inherits Exception
    Public Number As Integer
    Public Cls As Byte = 16
    Public State As Byte = 1
    Public Line As Integer = 1
    ''' <summary>True: the rest of the batch is not run (conversion errors, missing objects...).</summary>
    Public Abort As Boolean = True
    ''' <summary>True: a missing table at compile time; SQL Server defers this to run time.</summary>
    Public Deferred As Boolean

    Public Sub New(number As Integer, message As String, Optional cls As Byte = 16)
        MyBase.New(message)
        Me.Number = number : Me.Cls = cls
    End Sub

    Private Shared ReadOnly CodedRx As New Regex("#(\d+)#(.*?)#(?:'|$)", RegexOptions.Singleline)

    ''' <summary>Turns a SQLite error (incl. errors raised by our own functions) into a T-SQL error.</summary>
    Public Shared Function FromSqlite(ex As Exception) As SqlErr
        Dim msg = ex.Message
        Dim m = CodedRx.Match(msg)
        If m.Success Then Return New SqlErr(Integer.Parse(m.Groups(1).Value), m.Groups(2).Value)
        Dim inner = Regex.Match(msg, "SQLite Error \d+: '(.*)'\.?$", RegexOptions.Singleline)
        If inner.Success Then msg = inner.Groups(1).Value
        Dim nn = Regex.Match(msg, "NOT NULL constraint failed: (\w+)\.(\w+)")
        If nn.Success Then
            Return New SqlErr(515, $"Cannot insert the value NULL into column '{nn.Groups(2).Value}', table '{nn.Groups(1).Value}'; column does not allow nulls. INSERT fails.") With {.Abort = False}
        End If
        If msg.Contains("UNIQUE constraint failed") Then
            ' Primary key and unique constraint violations both become error 2627, with SQLite's
            ' text inside the message, unlike SQL Server, which names the constraint and raises
            ' 2601 for a unique index.
            Return New SqlErr(2627, $"Violation of PRIMARY KEY or UNIQUE KEY constraint. Cannot insert duplicate key ({msg}).", 14) With {.Abort = False}
        End If
        Return New SqlErr(50000, "SQL Server stand-in (SQLite): " & msg)
    End Function
End Class

''' <summary>Value conversions with SQL Server's rules. Stored values are Long, Double, String (also datetimes, as
''' "yyyy-MM-dd HH:mm:ss.fff"), Byte() or Nothing.</summary>
Public Module Conv
    Public ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture
    Public Const DtFmt As String = "yyyy-MM-dd HH:mm:ss.fff"
    Public ReadOnly Base1900 As New DateTime(1900, 1, 1)

    Public Function IsNull(v As Object) As Boolean
        Return v Is Nothing OrElse TypeOf v Is DBNull
    End Function

    Private Function Quote(v As Object) As String
        Return If(TypeOf v Is String, CStr(v), Convert.ToString(v, Inv))
    End Function

    Public Function ToInt(v As Object, Optional tname As String = "int") As Object
        If IsNull(v) Then Return Nothing
        Select Case True
            Case TypeOf v Is Long : Return v
            Case TypeOf v Is Integer, TypeOf v Is Short, TypeOf v Is Byte, TypeOf v Is Boolean : Return Convert.ToInt64(v)
            Case TypeOf v Is Double, TypeOf v Is Single : Return CLng(Math.Truncate(Convert.ToDouble(v)))
            Case TypeOf v Is Decimal : Return CLng(Math.Truncate(CDec(v)))
            Case TypeOf v Is String
                Dim s = CStr(v).Trim()
                If s = "" Then Return 0L
                Dim r As Long
                If Long.TryParse(s, NumberStyles.AllowLeadingSign, Inv, r) Then Return r
                Throw New SqlErr(245, $"Conversion failed when converting the nvarchar value '{s}' to data type {tname}.")
            Case Else
                Throw New SqlErr(529, $"Explicit conversion from data type varbinary to {tname} is not allowed.")
        End Select
    End Function

    Public Function ToFloat(v As Object, Optional forDecimal As Boolean = False) As Object
        If IsNull(v) Then Return Nothing
        If TypeOf v Is String Then
            Dim s = CStr(v).Trim()
            If s = "" AndAlso Not forDecimal Then Return 0.0
            Dim d As Double
            If Double.TryParse(s, NumberStyles.Float, Inv, d) Then Return d
            If forDecimal Then Throw New SqlErr(8114, "Error converting data type nvarchar to numeric.")
            Throw New SqlErr(8114, "Error converting data type nvarchar to float.")
        End If
        If TypeOf v Is Byte() Then Throw New SqlErr(529, "Explicit conversion from data type varbinary to numeric is not allowed.")
        Return Convert.ToDouble(v, Inv)
    End Function

    ''' <summary>decimal(p,s)/money value, rounded to the scale; kept as Long when whole, else Double.</summary>
    Public Function ToDec(v As Object, scale As Integer) As Object
        If IsNull(v) Then Return Nothing
        If TypeOf v Is Long Then Return v
        Dim d = CDbl(ToFloat(v, True))
        ' Decimal and money values pass through Double and are rounded to at most 15 places here,
        ' so digits beyond about 15 significant ones are lost, unlike SQL Server's exact decimal
        ' up to 38 digits.
        d = Math.Round(d, Math.Min(Math.Max(scale, 0), 15), MidpointRounding.AwayFromZero)
        If d = Math.Floor(d) AndAlso Math.Abs(d) < 9.0E+15 Then Return CLng(d)
        Return d
    End Function

    Private ReadOnly DateFormats As String() = {
        "yyyyMMdd", "yyyyMMdd HH:mm", "yyyyMMdd HH:mm:ss", "yyyyMMdd HH:mm:ss.FFFFFFF",
        "yyyy-MM-dd", "yyyy-MM-dd HH:mm", "yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd HH:mm:ss.FFFFFFF",
        "yyyy-MM-ddTHH:mm", "yyyy-MM-ddTHH:mm:ss", "yyyy-MM-ddTHH:mm:ss.FFFFFFF",
        "yyyy/MM/dd", "yyyy/MM/dd HH:mm:ss", "yyyy/MM/dd HH:mm:ss.FFFFFFF",
        "MM/dd/yyyy", "MM/dd/yyyy HH:mm", "MM/dd/yyyy HH:mm:ss", "MM/dd/yyyy HH:mm:ss.FFFFFFF",
        "M/d/yyyy", "M/d/yyyy H:mm", "M/d/yyyy H:mm:ss", "HH:mm", "HH:mm:ss", "HH:mm:ss.FFFFFFF"}

    ''' <summary>Text as SQL Server reads it into datetime (us_english, ymd for ISO forms); '' is 1900-01-01.</summary>
    Public Function ParseDate(s As String) As DateTime
        s = s.Trim()
        If s = "" Then Return Base1900
        Dim d As DateTime
        ' Only the listed layouts are accepted, so text SQL Server reads (month names, two-digit
        ' years) raises 241 here, and datetime's 1753 lower bound is not checked.
        If DateTime.TryParseExact(s, DateFormats, Inv, DateTimeStyles.AllowWhiteSpaces Or DateTimeStyles.NoCurrentDateDefault, d) Then
            If d.Year = 1 Then d = Base1900.Add(d.TimeOfDay)
            Return d
        End If
        Throw New SqlErr(241, "Conversion failed when converting date and/or time from character string.")
    End Function

    ''' <summary>Any value as a stored datetime ("yyyy-MM-dd HH:mm:ss.fff").</summary>
    Public Function ToDate(v As Object) As Object
        If IsNull(v) Then Return Nothing
        Select Case True
            Case TypeOf v Is DateTime : Return CDate(v).ToString(DtFmt, Inv)
            Case TypeOf v Is String : Return ParseDate(CStr(v)).ToString(DtFmt, Inv)
            Case TypeOf v Is Long, TypeOf v Is Double, TypeOf v Is Integer
                Return Base1900.AddDays(Convert.ToDouble(v)).ToString(DtFmt, Inv)
            Case Else : Throw New SqlErr(529, "Explicit conversion to datetime is not allowed.")
        End Select
    End Function

    Public Function StoredToDate(v As Object) As DateTime
        If TypeOf v Is DateTime Then Return CDate(v)
        If TypeOf v Is String Then Return ParseDate(CStr(v))
        Return Base1900.AddDays(Convert.ToDouble(v, Inv))
    End Function

    ''' <summary>Text form of a value, cut to len chars (len &lt;= 0: no limit). fmt: "" general, "d" datetime
    ''' (SQL Server style 0), or a number of decimals.</summary>
    Public Function ToText(v As Object, Optional len As Integer = -1, Optional fmt As String = "") As Object
        If IsNull(v) Then Return Nothing
        Dim s As String
        Select Case True
            Case TypeOf v Is String
                s = CStr(v)
                If fmt = "d" Then s = StoredToDate(s).ToString("MMM dd yyyy h:mmtt", Inv).Replace(" 0", "  ")
            Case TypeOf v Is Double
                Dim dec As Integer
                ' A float with no decimals given is written in fixed notation with up to 15
                ' decimals, unlike SQL Server's style 0, which keeps at most six digits and
                ' switches to scientific notation.
                s = If(Integer.TryParse(fmt, dec), CDbl(v).ToString("F" & dec, Inv), CDbl(v).ToString("0.###############", Inv))
            Case TypeOf v Is Long
                Dim dec As Integer
                s = If(Integer.TryParse(fmt, dec) AndAlso dec > 0, CLng(v).ToString("F" & dec, Inv), CLng(v).ToString(Inv))
            Case TypeOf v Is Byte() : s = Encoding.Unicode.GetString(CType(v, Byte()))
            Case TypeOf v Is DateTime : s = CDate(v).ToString(DtFmt, Inv)
            Case Else : s = Convert.ToString(v, Inv)
        End Select
        If len > 0 AndAlso s.Length > len Then s = s.Substring(0, len)
        Return s
    End Function

    ''' <summary>Converts a value to the stored form of type t (assignment to a variable or parameter).</summary>
    Public Function Coerce(v As Object, t As SqlT) As Object
        If IsNull(v) Then Return Nothing
        Select Case t.Kind
            Case K.Bit
                Dim i = ToInt(v, "bit") : Return If(CLng(i) <> 0, 1L, 0L)
            ' No range check is made for the smaller integer sizes, so a value too large for
            ' tinyint, smallint or int is kept, unlike SQL Server, which raises an arithmetic
            ' overflow error.
            Case K.TinyInt, K.SmallInt, K.Int, K.BigInt : Return ToInt(v, t.Decl())
            Case K.Dec, K.Money : Return ToDec(v, t.Scale)
            Case K.Float : Return ToFloat(v)
            Case K.DateTime : Return ToDate(v)
            Case K.Binary
                If TypeOf v Is Byte() Then Return v
                Return Encoding.Unicode.GetBytes(CStr(ToText(v)))
            Case K.Text : Return ToText(v, t.Len)
            Case Else : Return v
        End Select
    End Function

    ''' <summary>T-SQL text comparison: case-insensitive, accent-sensitive, trailing spaces ignored.</summary>
    Public Function CompareCI(a As String, b As String) As Integer
        Return Inv.CompareInfo.Compare(If(a, "").TrimEnd(" "c), If(b, "").TrimEnd(" "c), CompareOptions.IgnoreCase Or CompareOptions.IgnoreWidth)
    End Function
End Module
