' T-SQL side of the SQL Server stand-in (see Program.vb): the lexer and statement parser, the
' translation of T-SQL spellings to SQLite, and the session that runs a batch statement by
' statement against the SQLite files of the databases.
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Friend Class SqlError
    Inherits Exception
    Public ReadOnly Number As Integer
    Sub New(number As Integer, message As String)
        MyBase.New(message)
        Me.Number = number
    End Sub
End Class

Friend Class Tok
    Public K As Char      ' w word, v @variable, q quoted name, s string, n number, p punctuation, r SQLite text
    Public T As String
    Public Sp As Boolean  ' whitespace before it
    Public Col As String  ' r: the last name of a resolved reference
    Sub New(k As Char, t As String, Optional sp As Boolean = True)
        Me.K = k : Me.T = t : Me.Sp = sp
    End Sub
    Function W(ParamArray words As String()) As Boolean
        If K <> "w"c Then Return False
        For Each x In words
            If String.Equals(T, x, StringComparison.OrdinalIgnoreCase) Then Return True
        Next
        Return False
    End Function
    Function P(s As String) As Boolean
        Return K = "p"c AndAlso T = s
    End Function
    ReadOnly Property U As String
        Get
            Return T.ToUpperInvariant()
        End Get
    End Property
    ReadOnly Property IsName As Boolean
        Get
            Return K = "w"c OrElse K = "q"c
        End Get
    End Property
    Function Text() As String
        Select Case K
            Case "q"c : Return Q(T)
            Case "s"c : Return "'" & T.Replace("'", "''") & "'"
            Case Else : Return T
        End Select
    End Function
End Class

Friend Class Stmt
    Public Kind As String            ' simple, if, block
    Public Toks As List(Of Tok)      ' simple: the statement; if: the condition
    Public Body As New List(Of Stmt)
    Public Els As Stmt
End Class

Friend Module TSql
    Private ReadOnly StartWords As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
        "SELECT", "INSERT", "UPDATE", "DELETE", "CREATE", "ALTER", "DROP", "IF", "ELSE", "BEGIN", "END", "DECLARE",
        "SET", "EXEC", "EXECUTE", "USE", "PRINT", "RETURN", "TRUNCATE", "WHILE", "COMMIT", "ROLLBACK", "GO"}

    Function Q(name As String) As String
        Return """" & name.Replace("""", """""") & """"
    End Function

    Function Lex(s As String) As List(Of Tok)
        Dim r As New List(Of Tok), i = 0, n = s.Length, sp = False
        While i < n
            Dim c = s(i)
            If Char.IsWhiteSpace(c) Then
                sp = True : i += 1 : Continue While
            End If
            If c = "-"c AndAlso i + 1 < n AndAlso s(i + 1) = "-"c Then
                While i < n AndAlso s(i) <> ControlChars.Lf : i += 1 : End While
                sp = True : Continue While
            End If
            If c = "/"c AndAlso i + 1 < n AndAlso s(i + 1) = "*"c Then
                Dim e = s.IndexOf("*/", i + 2)
                i = If(e < 0, n, e + 2) : sp = True : Continue While
            End If
            Dim st = i
            If c = "'"c OrElse ((c = "N"c OrElse c = "n"c) AndAlso i + 1 < n AndAlso s(i + 1) = "'"c) Then
                If c <> "'"c Then i += 1
                i += 1
                Dim sb As New StringBuilder
                Do
                    If i >= n Then Throw New SqlError(105, "Unclosed quotation mark after the character string '" & sb.ToString() & "'.")
                    If s(i) = "'"c Then
                        If i + 1 < n AndAlso s(i + 1) = "'"c Then
                            sb.Append("'"c) : i += 2 : Continue Do
                        End If
                        i += 1 : Exit Do
                    End If
                    sb.Append(s(i)) : i += 1
                Loop
                r.Add(New Tok("s"c, sb.ToString(), sp))
            ElseIf c = "["c OrElse c = """"c Then
                Dim close = If(c = "["c, "]"c, """"c), sb As New StringBuilder
                i += 1
                Do
                    If i >= n Then Throw New SqlError(105, "Unclosed quotation mark after the character string '" & sb.ToString() & "'.")
                    If s(i) = close Then
                        If i + 1 < n AndAlso s(i + 1) = close Then
                            sb.Append(close) : i += 2 : Continue Do
                        End If
                        i += 1 : Exit Do
                    End If
                    sb.Append(s(i)) : i += 1
                Loop
                r.Add(New Tok("q"c, sb.ToString(), sp))
            ElseIf c = "0"c AndAlso i + 1 < n AndAlso (s(i + 1) = "x"c OrElse s(i + 1) = "X"c) Then
                i += 2
                While i < n AndAlso Uri.IsHexDigit(s(i)) : i += 1 : End While
                r.Add(New Tok("n"c, "X'" & s.Substring(st + 2, i - st - 2) & "'", sp))
            ElseIf Char.IsDigit(c) OrElse (c = "."c AndAlso i + 1 < n AndAlso Char.IsDigit(s(i + 1))) Then
                While i < n AndAlso (Char.IsDigit(s(i)) OrElse s(i) = "."c) : i += 1 : End While
                If i + 1 < n AndAlso (s(i) = "e"c OrElse s(i) = "E"c) AndAlso (Char.IsDigit(s(i + 1)) OrElse s(i + 1) = "-"c OrElse s(i + 1) = "+"c) Then
                    i += 2
                    While i < n AndAlso Char.IsDigit(s(i)) : i += 1 : End While
                End If
                r.Add(New Tok("n"c, s.Substring(st, i - st), sp))
            ElseIf Char.IsLetter(c) OrElse c = "_"c OrElse c = "@"c OrElse c = "#"c Then
                While i < n AndAlso (Char.IsLetterOrDigit(s(i)) OrElse "_@#$".IndexOf(s(i)) >= 0) : i += 1 : End While
                Dim w = s.Substring(st, i - st)
                r.Add(New Tok(If(w.StartsWith("@") AndAlso Not w.StartsWith("@@"), "v"c, "w"c), w, sp))
            Else
                Dim two = If(i + 1 < n, s.Substring(i, 2), "")
                If two = "<>" OrElse two = "!=" OrElse two = ">=" OrElse two = "<=" OrElse two = "||" OrElse two = "+=" Then
                    r.Add(New Tok("p"c, two, sp)) : i += 2
                Else
                    r.Add(New Tok("p"c, c.ToString(), sp)) : i += 1
                End If
            End If
            sp = False
        End While
        Return r
    End Function

    Function MatchParen(t As List(Of Tok), open As Integer) As Integer
        Dim d = 0
        For k = open To t.Count - 1
            If t(k).P("(") Then d += 1
            If t(k).P(")") Then
                d -= 1
                If d = 0 Then Return k
            End If
        Next
        Throw New SqlError(102, "Incorrect syntax near '('.")
    End Function

    Function MatchOpen(t As List(Of Tok), close As Integer) As Integer
        Dim d = 0
        For k = close To 0 Step -1
            If t(k).P(")") Then d += 1
            If t(k).P("(") Then
                d -= 1
                If d = 0 Then Return k
            End If
        Next
        Return -1
    End Function

    ''' <summary>Splits t(a..b-1) at the commas outside parentheses.</summary>
    Function SplitTop(t As List(Of Tok), a As Integer, b As Integer) As List(Of List(Of Tok))
        Dim r As New List(Of List(Of Tok)), cur As New List(Of Tok), d = 0
        For k = a To b - 1
            If t(k).P("(") Then d += 1
            If t(k).P(")") Then d -= 1
            If d = 0 AndAlso t(k).P(",") Then
                r.Add(cur) : cur = New List(Of Tok)
            Else
                cur.Add(t(k))
            End If
        Next
        If cur.Count > 0 Then r.Add(cur)
        Return r
    End Function

    Function Emit(t As List(Of Tok)) As String
        Dim sb As New StringBuilder
        For k = 0 To t.Count - 1
            Dim s = t(k).Text()
            If k > 0 AndAlso (t(k).Sp OrElse (IsWordChar(sb(sb.Length - 1)) AndAlso s.Length > 0 AndAlso IsWordChar(s(0)))) Then sb.Append(" "c)
            sb.Append(s)
        Next
        Return sb.ToString()
    End Function

    Private Function IsWordChar(c As Char) As Boolean
        Return Char.IsLetterOrDigit(c) OrElse c = "_"c OrElse c = """"c OrElse c = "'"c OrElse c = "@"c
    End Function

    ''' <summary>Parses statements up to the end, or (in a block) up to its END.</summary>
    Function ParseList(t As List(Of Tok), ByRef i As Integer, inBlock As Boolean) As List(Of Stmt)
        Dim r As New List(Of Stmt)
        While i < t.Count
            If t(i).P(";") Then
                i += 1 : Continue While
            End If
            If inBlock AndAlso t(i).W("END") Then
                i += 1 : Return r
            End If
            r.Add(ParseOne(t, i))
        End While
        If inBlock Then Throw New SqlError(102, "Incorrect syntax near 'BEGIN'.")
        Return r
    End Function

    Private Function ParseOne(t As List(Of Tok), ByRef i As Integer) As Stmt
        Dim f = t(i)
        If f.W("IF") Then
            i += 1
            Dim s As New Stmt With {.Kind = "if", .Toks = Collect(t, i, True)}
            If i >= t.Count Then Throw New SqlError(102, "Incorrect syntax near '" & t(t.Count - 1).T & "'.")
            s.Body.Add(ParseOne(t, i))
            Dim j = i
            While j < t.Count AndAlso t(j).P(";") : j += 1 : End While
            If j < t.Count AndAlso t(j).W("ELSE") Then
                i = j + 1 : s.Els = ParseOne(t, i)
            End If
            Return s
        End If
        If f.W("BEGIN") AndAlso Not (i + 1 < t.Count AndAlso t(i + 1).W("TRAN", "TRANSACTION", "DISTRIBUTED")) Then
            i += 1
            Return New Stmt With {.Kind = "block", .Body = ParseList(t, i, True)}
        End If
        If f.W("CREATE", "ALTER") AndAlso i + 1 < t.Count AndAlso t(i + 1).W("FUNCTION", "PROCEDURE", "PROC", "TRIGGER", "VIEW") Then
            Dim all = t.GetRange(i, t.Count - i)
            i = t.Count
            Return New Stmt With {.Kind = "simple", .Toks = all}
        End If
        Return New Stmt With {.Kind = "simple", .Toks = Collect(t, i, False)}
    End Function

    ''' <summary>Takes one statement (or an IF condition) up to ';' or the next statement's first word.</summary>
    Private Function Collect(t As List(Of Tok), ByRef i As Integer, isCond As Boolean) As List(Of Tok)
        Dim r As New List(Of Tok), d = 0, caseD = 0, first = If(isCond, "IF", t(i).U), seenSel = False, seenSet = False, seenAlt = 0
        While i < t.Count
            Dim x = t(i)
            If x.P("(") Then d += 1
            If x.P(")") Then d -= 1
            If d = 0 Then
                If x.P(";") Then Exit While
                If x.W("CASE") Then caseD += 1
                If x.W("END") AndAlso caseD > 0 Then
                    caseD -= 1
                ElseIf (r.Count > 0 OrElse isCond) AndAlso caseD = 0 AndAlso x.K = "w"c AndAlso StartWords.Contains(x.T) Then
                    Dim prev = If(r.Count > 0, r(r.Count - 1), Nothing)
                    Dim goesOn = False
                    If x.W("SELECT") Then goesOn = (first = "INSERT" AndAlso Not seenSel) OrElse (prev IsNot Nothing AndAlso prev.W("UNION", "ALL", "EXCEPT", "INTERSECT", "FOR"))
                    If x.W("SET") Then goesOn = first = "UPDATE" AndAlso Not seenSet
                    If x.W("DROP", "ALTER") Then goesOn = first = "ALTER" AndAlso seenAlt = 0
                    If x.W("IF") Then goesOn = first = "DROP" AndAlso r.Count = 2
                    If x.W("EXEC", "EXECUTE") Then goesOn = first = "INSERT"
                    If x.W("DELETE", "UPDATE") Then goesOn = prev IsNot Nothing AndAlso prev.W("ON")
                    If Not goesOn Then Exit While
                    If x.W("DROP", "ALTER") Then seenAlt += 1
                End If
                If x.W("SELECT") Then seenSel = True
                If x.W("SET") Then seenSet = True
            End If
            r.Add(x) : i += 1
        End While
        Return r
    End Function
End Module

''' <summary>One client connection: its current database, variables and options.</summary>
Partial Friend Class Session
    Public Db As String, LoginDb As String
    Public Conn As SqliteConnection
    Private Out As TdsWriter
    Private Vars As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
    Private InProc, NoCount, FmtOnly As Boolean
    Private ReadOnly Attached As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
    Private Used As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
    Private TextColsCache As HashSet(Of String)

    Private Shared ReadOnly Schemas As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {"dbo", "cdn"}
    Private Shared ReadOnly Cats As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
        "sys.objects", "sys.tables", "sys.columns", "sys.indexes", "sys.databases", "sys.schemas",
        "information_schema.tables", "information_schema.columns", "dbo.sysdatabases", "dbo.sysobjects"}

    Sub Open(name As String)
        Dim file = Catalog.DbFile(name)
        If file Is Nothing Then Throw New SqlError(911, "Database '" & name & "' does not exist. Make sure that the name is entered correctly.")
        If Conn IsNot Nothing Then Conn.Dispose()
        Attached.Clear()
        Conn = Catalog.Connect(file)
        Db = Path.GetFileNameWithoutExtension(file)
    End Sub

    ''' <summary>The client reset a pooled connection: back to the login database and default options.</summary>
    Sub Reset()
        NoCount = False : FmtOnly = False
        SyncLock Gate
            If Not String.Equals(Db, LoginDb, StringComparison.OrdinalIgnoreCase) Then Open(LoginDb)
        End SyncLock
    End Sub

    Sub Close()
        SyncLock Gate
            If Conn IsNot Nothing Then Conn.Dispose()
        End SyncLock
    End Sub

    ''' <summary>Runs a batch (or the statement of an RPC) and gives back the reply tokens.</summary>
    Function Run(text As String, prms As Dictionary(Of String, Object), rpc As Boolean) As Byte()
        Out = New TdsWriter : InProc = rpc
        Vars = If(prms, New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase))
        Dim endTok = If(rpc, &HFE, &HFD)
        SyncLock Gate
            Try
                ExecBatch(text)
                If rpc Then Out.B(&H79) : Out.I32(0)
                Out.Done(endTok, 0, 0, 0)
            Catch ex As Exception
                Dim e = ErrorOf(ex)
                Out.Message(&HAA, e.Number, 16, e.Message)
                Out.Done(endTok, 2, 0, 0)
            End Try
        End SyncLock
        Return Out.ToArray()
    End Function

    Private Shared Function ErrorOf(ex As Exception) As SqlError
        If TypeOf ex Is SqlError Then Return CType(ex, SqlError)
        Dim m = ex.Message
        If TypeOf ex Is SqliteException Then
            Dim nl = m.IndexOf(ControlChars.Lf)
            If nl >= 0 Then m = m.Substring(nl + 1).Trim()
        Else
            Console.Error.WriteLine(ex.ToString())
        End If
        Dim g As Match
        g = Regex.Match(m, "no such table: (?:\w+\.)?(.+)$")
        If g.Success Then Return New SqlError(208, "Invalid object name '" & g.Groups(1).Value & "'.")
        g = Regex.Match(m, "no such column: (.+)$")
        If g.Success Then Return New SqlError(207, "Invalid column name '" & g.Groups(1).Value & "'.")
        g = Regex.Match(m, "(?:table|view) ""?([^""]+)""? already exists")
        If g.Success Then Return New SqlError(2714, "There is already an object named '" & g.Groups(1).Value & "' in the database.")
        g = Regex.Match(m, "NOT NULL constraint failed: ([^.]+)\.(.+)$")
        If g.Success Then Return New SqlError(515, "Cannot insert the value NULL into column '" & g.Groups(2).Value & "', table '" & g.Groups(1).Value & "'; column does not allow nulls. INSERT fails.")
        g = Regex.Match(m, "UNIQUE constraint failed: (.+)$")
        If g.Success Then Return New SqlError(2627, "Violation of UNIQUE KEY constraint. Cannot insert duplicate key (" & g.Groups(1).Value & ").")
        g = Regex.Match(m, "index (.+) already exists")
        If g.Success Then Return New SqlError(1913, "The operation failed because an index or statistics with name '" & g.Groups(1).Value & "' already exists.")
        g = Regex.Match(m, "near ""(.*)"": syntax error")
        If g.Success Then Return New SqlError(102, "Incorrect syntax near '" & g.Groups(1).Value & "'.")
        If m.StartsWith("incomplete input") Then Return New SqlError(102, "Incorrect syntax near the end of the statement.")
        Return New SqlError(50000, m)
    End Function

    Private Sub ExecBatch(text As String)
        Dim toks = Lex(text), i = 0
        ExecList(ParseList(toks, i, False))
    End Sub

    ''' <summary>Runs statements; True when a RETURN ended them.</summary>
    Private Function ExecList(list As List(Of Stmt)) As Boolean
        For Each s In list
            Select Case s.Kind
                Case "if"
                    If EvalBool(s.Toks) Then
                        If ExecList(s.Body) Then Return True
                    ElseIf s.Els IsNot Nothing Then
                        If ExecList(New List(Of Stmt) From {s.Els}) Then Return True
                    End If
                Case "block"
                    If ExecList(s.Body) Then Return True
                Case Else
                    If ExecSimple(s.Toks) Then Return True
            End Select
        Next
        Return False
    End Function

    Private Function ExecSimple(t As List(Of Tok)) As Boolean
        Select Case t(0).U
            Case "SELECT", "WITH" : Query(t)
            Case "INSERT"
                If t.Count > 1 AndAlso t(1).W("BULK") Then InsertBulk(t) Else Dml(t, &HC3)
            Case "UPDATE" : Dml(t, &HC5)
            Case "DELETE" : Dml(DeleteJoin(t), &HC4)
            Case "TRUNCATE"
                Dim d As New List(Of Tok) From {New Tok("w"c, "DELETE"), New Tok("w"c, "FROM")}
                d.AddRange(t.Skip(2))
                Dml(d, &HC4)
            Case "SET" : SetStmt(t)
            Case "DECLARE" : DeclareStmt(t)
            Case "EXEC", "EXECUTE" : ExecProc(t, 1)
            Case "USE"
                Dim old = Db
                Open(t(1).T)
                Out.EnvChange(1, Db, old)
            Case "CREATE" : Create(t)
            Case "ALTER" : Alter(t)
            Case "DROP" : Drop(t)
            Case "PRINT" : Out.Message(&HAB, 0, 0, Convert.ToString(Eval(t, 1)))
            Case "RETURN" : Return True
            Case "BEGIN", "COMMIT", "ROLLBACK", "GO"
                ' Every statement of the stand-in commits at once; transaction statements change nothing.
            Case Else
                If t(0).K = "w"c AndAlso t(0).T.StartsWith("sp_", StringComparison.OrdinalIgnoreCase) Then
                    ExecProc(t, 0)
                Else
                    Throw New SqlError(102, "Incorrect syntax near '" & t(0).T & "'.")
                End If
        End Select
        Return False
    End Function

    ' ---------------------------------------------------------------- running SQLite statements

    ''' <summary>A command with the variables the last Translate used, or (withVars False) with args as @0, @1 ...</summary>
    Function Command(sql As String, Optional args As Object() = Nothing, Optional withVars As Boolean = True) As SqliteCommand
        Dim c = Conn.CreateCommand()
        c.CommandText = sql
        If withVars Then
            For Each v In Used
                Dim val As Object = Nothing
                If Vars.TryGetValue(v, val) Then c.Parameters.Add(New SqliteParameter(v, Bind(val)))
            Next
        End If
        If args Is Nothing Then Return c
        For k = 0 To args.Length - 1
            c.Parameters.Add(New SqliteParameter("@" & k, Bind(args(k))))
        Next
        Return c
    End Function

    Private Shared Function Bind(v As Object) As Object
        If v Is Nothing Then Return DBNull.Value
        If TypeOf v Is DateTime Then Return CDate(v).ToString("yyyy-MM-dd HH:mm:ss.fff", CultureInfo.InvariantCulture)
        If TypeOf v Is Boolean Then Return If(CBool(v), 1L, 0L)
        If TypeOf v Is Guid Then Return v.ToString().ToUpperInvariant()
        If TypeOf v Is Decimal OrElse TypeOf v Is Single Then Return Convert.ToDouble(v)
        If TypeOf v Is Integer OrElse TypeOf v Is Short OrElse TypeOf v Is Byte Then Return Convert.ToInt64(v)
        Return v
    End Function

    Function Exec(sql As String, ParamArray args As Object()) As Integer
        Using c = Command(sql, args, False)
            Return c.ExecuteNonQuery()
        End Using
    End Function

    Function Rows(sql As String, ParamArray args As Object()) As List(Of Object())
        Dim r As New List(Of Object())
        Using c = Command(sql, args, False), rd = c.ExecuteReader()
            While rd.Read()
                Dim vals(rd.FieldCount - 1) As Object
                For k = 0 To rd.FieldCount - 1 : vals(k) = If(rd.IsDBNull(k), Nothing, RawValue(rd, k)) : Next
                r.Add(vals)
            End While
        End Using
        Return r
    End Function

    Private Shared Function RawValue(rd As SqliteDataReader, k As Integer) As Object
        Try
            Return rd.GetValue(k)
        Catch ex As Exception
            Return rd.GetString(k)   ' text kept in a column declared otherwise
        End Try
    End Function

    Private Function Eval(t As List(Of Tok), from As Integer) As Object
        Dim sql = "SELECT " & Translate(t, from, t.Count)
        Using c = Command(sql)
            Dim v = c.ExecuteScalar()
            Return If(TypeOf v Is DBNull, Nothing, v)
        End Using
    End Function

    Private Function EvalBool(cond As List(Of Tok)) As Boolean
        Dim sql = "SELECT CASE WHEN " & Translate(cond, 0, cond.Count) & " THEN 1 ELSE 0 END"
        Using c = Command(sql)
            Return Convert.ToInt64(c.ExecuteScalar()) = 1
        End Using
    End Function

    Private Sub DoneCount(curCmd As Integer, n As Long)
        Out.Done(If(InProc, &HFF, &HFD), If(NoCount, 1, &H11), curCmd, n)
    End Sub

    Private Sub Query(t As List(Of Tok))
        Dim hints As New List(Of String)
        Dim sql = Translate(t, 0, t.Count, hints)
        Dim names As New List(Of String), types As New List(Of ColType), data As New List(Of Object())
        Using c = Command(sql), rd = c.ExecuteReader()
            For k = 0 To rd.FieldCount - 1
                names.Add(rd.GetName(k))
                types.Add(ColType.Parse(If(k < hints.Count AndAlso hints(k) IsNot Nothing, hints(k), rd.GetDataTypeName(k))))
            Next
            While Not FmtOnly AndAlso rd.Read()
                Dim vals(rd.FieldCount - 1) As Object
                For k = 0 To rd.FieldCount - 1 : vals(k) = If(rd.IsDBNull(k), Nothing, RawValue(rd, k)) : Next
                data.Add(vals)
            End While
        End Using
        SendResult(names, types, data)
    End Sub

    ''' <summary>Sends a result set; columns without a declared type take it from their values.</summary>
    Private Sub SendResult(names As List(Of String), types As List(Of ColType), data As List(Of Object()))
        For k = 0 To names.Count - 1
            If types(k) Is Nothing Then
                For Each row In data
                    If row(k) Is Nothing Then Continue For
                    Dim t = ColType.OfValue(row(k))
                    If types(k) Is Nothing Then
                        types(k) = t
                    ElseIf types(k).Kind <> t.Kind Then
                        Dim nums = {"int", "bigint", "float", "decimal"}
                        types(k) = If(nums.Contains(types(k).Kind) AndAlso nums.Contains(t.Kind), New ColType(If(types(k).Kind = "int" AndAlso t.Kind = "bigint" OrElse types(k).Kind = "bigint" AndAlso t.Kind = "int", "bigint", "float")), New ColType("nvarchar", -1))
                    End If
                Next
                If types(k) Is Nothing Then types(k) = New ColType("int")
            End If
            Dim conv(data.Count - 1) As Object
            Do
                Dim ok = True
                For r = 0 To data.Count - 1
                    Try
                        conv(r) = types(k).Convert(data(r)(k))
                    Catch ex As Exception
                        Dim t = types(k)
                        types(k) = If(t.Kind = "int" OrElse t.Kind = "smallint" OrElse t.Kind = "tinyint", New ColType("bigint"), If(t.Kind = "decimal", New ColType("float"), New ColType("nvarchar", -1)))
                        ok = False : Exit For
                    End Try
                Next
                If ok Then Exit Do
            Loop
            For r = 0 To data.Count - 1 : data(r)(k) = conv(r) : Next
        Next
        Out.ColMetadata(names, types)
        For Each row In data : Out.Row(types, row) : Next
        DoneCount(&HC1, data.Count)
    End Sub

    Private Sub Dml(t As List(Of Tok), curCmd As Integer)
        Dim sql = Translate(t, 0, t.Count)
        If FmtOnly Then Return
        Using c = Command(sql)
            DoneCount(curCmd, c.ExecuteNonQuery())
        End Using
    End Sub

    Private Sub SetStmt(t As List(Of Tok))
        If t.Count > 2 AndAlso t(1).K = "v"c Then
            If Not Vars.ContainsKey(t(1).T) Then Throw New SqlError(137, "Must declare the scalar variable """ & t(1).T & """.")
            Dim v = Eval(t, 3)
            If t(2).P("+=") Then v = Convert.ToString(Vars(t(1).T)) & Convert.ToString(v)
            Vars(t(1).T) = v
        ElseIf t.Count > 2 AndAlso t(1).W("NOCOUNT") Then
            NoCount = t(2).W("ON")
        ElseIf t.Count > 2 AndAlso t(1).W("FMTONLY") Then
            FmtOnly = t(2).W("ON")
        End If
        ' Other SET options (ANSI_NULLS, QUOTED_IDENTIFIER, IDENTITY_INSERT, ...) change nothing in SQLite.
    End Sub

    Private Sub DeclareStmt(t As List(Of Tok))
        For Each item In SplitTop(t, 1, t.Count)
            If item.Count < 2 OrElse item(0).K <> "v"c Then Throw New SqlError(102, "Incorrect syntax near 'DECLARE'.")
            If item(1).W("CURSOR", "TABLE") OrElse item.Count > 2 AndAlso item(2).W("CURSOR", "TABLE") Then Throw New SqlError(50000, "The SQL Server stand-in does not run cursors or table variables.")
            Dim eq = item.FindIndex(Function(x) x.P("="))
            Vars(item(0).T) = If(eq > 0, Eval(item, eq + 1), Nothing)
        Next
    End Sub

    Private Sub ExecProc(t As List(Of Tok), j As Integer)
        If j + 1 < t.Count AndAlso t(j).K = "v"c AndAlso t(j + 1).P("=") Then j += 2
        Dim proc = t(j).T
        j += 1
        While j + 1 < t.Count AndAlso t(j).P(".")
            If t(j + 1).IsName Then proc = t(j + 1).T : j += 2 Else j += 1
        End While
        Dim pos As New List(Of Object), named As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        For Each arg In SplitTop(t, j, t.Count)
            If arg.Count > 0 AndAlso arg(arg.Count - 1).W("OUTPUT", "OUT") Then arg.RemoveAt(arg.Count - 1)
            If arg.Count > 2 AndAlso arg(0).K = "v"c AndAlso arg(1).P("=") Then
                named(arg(0).T) = Eval(arg, 2)
            Else
                pos.Add(Eval(arg, 0))
            End If
        Next
        Dim arg0 = Function(k As Integer, name As String) As String
                       Dim v As Object = Nothing
                       If named.TryGetValue(name, v) Then Return Convert.ToString(v)
                       Return If(k < pos.Count, Convert.ToString(pos(k)), "")
                   End Function
        Select Case proc.ToLowerInvariant()
            Case "sp_executesql"
                Dim saved = Vars
                Vars = New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
                For Each kv In named
                    If Not kv.Key.Equals("@stmt", StringComparison.OrdinalIgnoreCase) AndAlso Not kv.Key.Equals("@params", StringComparison.OrdinalIgnoreCase) Then Vars(kv.Key) = kv.Value
                Next
                Try
                    ExecBatch(arg0(0, "@stmt"))
                Finally
                    Vars = saved
                End Try
            Case "sp_rename" : Rename(arg0(0, "@objname"), arg0(1, "@newname"), arg0(2, "@objtype"))
            Case "sp_msforeachtable" : ForEachTable(arg0(0, "@command1"))
            Case "sp_tablecollations_100" : TableCollations(arg0(0, "@object"))
            Case "pobierzfakzaliczkowe"
                ' Optima's cdn.PobierzFakZaliczkowe (the stand-in runs no CREATE PROCEDURE): the advance
                ' invoices (type 302) made from the given document, one row per VAT line.
                Dim saved = Vars
                Vars = New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase) From {{"@TrNID", pos(0)}}
                Try
                    ExecBatch("SELECT TrN_TrNID, TrV_NettoWal, TrV_VatWal FROM CDN.TraNag INNER JOIN CDN.TraVaT ON TrV_TrNID = TrN_TrNID WHERE TrN_TypDokumentu = 302 AND TrN_OryginalID = @TrNID ORDER BY TrN_TrNID")
                Finally
                    Vars = saved
                End Try
            Case Else : Throw New SqlError(2812, "Could not find stored procedure '" & proc & "'.")
        End Select
    End Sub

    ' ---------------------------------------------------------------- translation T-SQL -> SQLite

    ''' <summary>Translates t(a..b-1) to SQLite; hints gets the declared types of CAST/CONVERT select items.</summary>
    Function Translate(t As List(Of Tok), a As Integer, b As Integer, Optional hints As List(Of String) = Nothing) As String
        Used.Clear()
        TextColsCache = Nothing
        Dim x = ExistsParens(SelectAliases(Names(t.GetRange(a, b - a))))
        If hints IsNot Nothing Then SelectHints(x, hints)
        x = Functions(x)
        x = Tops(x)
        For k = 1 To x.Count - 2
            If x(k).P("+") AndAlso IsOperandEnd(x(k - 1)) AndAlso (LeftText(x, k - 1) OrElse RightText(x, k + 1)) Then x(k) = New Tok("p"c, "||", x(k).Sp)
        Next
        Return Emit(x)
    End Function

    ''' <summary>
    ''' DELETE [FROM] x FROM T [AS] x JOIN ... [WHERE ...] (x a table or its alias) becomes
    ''' DELETE FROM T WHERE rowid IN (SELECT x.rowid FROM T x JOIN ... [WHERE ...]).
    ''' </summary>
    Private Function DeleteJoin(t As List(Of Tok)) As List(Of Tok)
        Dim j = If(t.Count > 1 AndAlso t(1).W("FROM"), 2, 1), k = j
        While k < t.Count AndAlso (t(k).IsName OrElse t(k).P(".")) AndAlso Not t(k).W("FROM", "WHERE")
            k += 1
        End While
        If k = j OrElse k >= t.Count OrElse Not t(k).W("FROM") Then Return t
        Dim target = t.GetRange(j, k - j), tbl = target
        ' An alias: the name written just after a table of the FROM list (T x or T AS x).
        For m = k + 2 To t.Count - 1
            If target.Count > 1 OrElse Not t(m).IsName OrElse Not String.Equals(t(m).T, target(0).T, StringComparison.OrdinalIgnoreCase) Then Continue For
            If t(m - 1).P(".") OrElse (m + 1 < t.Count AndAlso t(m + 1).P(".")) Then Continue For
            Dim e = If(t(m - 1).W("AS"), m - 2, m - 1), s = e
            While s - 2 > k AndAlso t(s - 1).P(".") : s -= 2 : End While
            If t(e).IsName AndAlso (t(s - 1).W("FROM", "JOIN") OrElse t(s - 1).P(",")) Then tbl = t.GetRange(s, e - s + 1) : Exit For
        Next
        Dim r As New List(Of Tok) From {New Tok("w"c, "DELETE", False), New Tok("w"c, "FROM")}
        r.AddRange(tbl)
        r.AddRange({New Tok("w"c, "WHERE"), New Tok("w"c, "rowid"), New Tok("w"c, "IN"), New Tok("p"c, "("), New Tok("w"c, "SELECT", False)})
        r.AddRange(target)
        r.AddRange({New Tok("p"c, ".", False), New Tok("w"c, "rowid", False)})
        r.AddRange(t.Skip(k))
        r.Add(New Tok("p"c, ")", False))
        Return r
    End Function

    ''' <summary>Rewrites multi-part names: [Baza].dbo.T, CDN.T, sys.objects, srv.db.schema.T.</summary>
    Private Function Names(t As List(Of Tok)) As List(Of Tok)
        Dim r As New List(Of Tok), i = 0
        While i < t.Count
            Dim x = t(i)
            If x.IsName AndAlso i + 1 < t.Count AndAlso t(i + 1).P(".") AndAlso Not (i > 0 AndAlso t(i - 1).P(".")) Then
                Dim parts As New List(Of String) From {x.T}, j = i + 1
                While j < t.Count AndAlso t(j).P(".")
                    If j + 1 < t.Count AndAlso t(j + 1).IsName Then
                        parts.Add(t(j + 1).T) : j += 2
                    ElseIf j + 1 < t.Count AndAlso t(j + 1).P(".") Then
                        parts.Add("") : j += 1
                    Else
                        Exit While
                    End If
                End While
                Dim ref = Resolve(parts)
                If ref IsNot Nothing Then
                    ref.Sp = x.Sp : r.Add(ref) : i = j : Continue While
                End If
            End If
            r.Add(x) : i += 1
        End While
        Return r
    End Function

    Private Function Resolve(p As List(Of String)) As Tok
        Dim db As String = Nothing, sch As String = Nothing, name As String = Nothing, col As String = Nothing
        Dim isSch = Function(k As Integer) p(k) = "" OrElse Schemas.Contains(p(k)) OrElse (k + 1 < p.Count AndAlso Cats.Contains(p(k) & "." & p(k + 1)))
        Select Case p.Count
            Case 2
                If Not isSch(0) Then Return Nothing
                sch = p(0) : name = p(1)
            Case 3
                If isSch(1) Then
                    db = p(0) : sch = p(1) : name = p(2)
                ElseIf isSch(0) Then
                    sch = p(0) : name = p(1) : col = p(2)
                Else
                    Return Nothing
                End If
            Case 4
                If isSch(2) Then
                    db = p(1) : sch = p(2) : name = p(3)
                ElseIf isSch(1) Then
                    db = p(0) : sch = p(1) : name = p(2) : col = p(3)
                Else
                    Return Nothing
                End If
            Case Else
                Return Nothing
        End Select
        If sch = "" Then sch = "dbo"
        Dim text As String
        If Cats.Contains(sch & "." & name) Then
            text = Q(CatalogTable(db, (sch & "." & name).ToLowerInvariant()))
        Else
            text = Prefix(db) & Q(SqliteName(sch, name))
        End If
        If col IsNot Nothing Then text &= "." & Q(col)
        Return New Tok("r"c, text) With {.Col = If(col, name)}
    End Function

    Shared Function SqliteName(sch As String, name As String) As String
        Return If(sch = "" OrElse sch.Equals("dbo", StringComparison.OrdinalIgnoreCase), name, sch & "." & name)
    End Function

    ''' <summary>"" for the current database, else the ATTACHed schema of the other one followed by a dot.</summary>
    Function Prefix(db As String) As String
        If String.IsNullOrEmpty(db) OrElse db.Equals(Me.Db, StringComparison.OrdinalIgnoreCase) Then Return ""
        Dim file = Catalog.DbFile(db)
        If file Is Nothing Then Throw New SqlError(911, "Database '" & db & "' does not exist. Make sure that the name is entered correctly.")
        Dim name = Path.GetFileNameWithoutExtension(file)
        If name.Equals(Me.Db, StringComparison.OrdinalIgnoreCase) Then Return ""
        If Not Attached.Contains(name) Then
            Exec("ATTACH DATABASE @0 AS " & Q(name), file)
            Exec("CREATE TABLE IF NOT EXISTS " & Q(name) & "." & Catalog.MetaTable)
            Attached.Add(name)
        End If
        Return Q(name) & "."
    End Function

    ' ---- select items "alias = expression" and EXISTS((SELECT ...)) (for Optima's jobs)

    Private ReadOnly SelectListEnd As String() = {"FROM", "WHERE", "GROUP", "ORDER", "UNION", "INTO", "HAVING", "EXCEPT", "INTERSECT"}

    ''' <summary>
    ''' T-SQL's select item "alias = expression" becomes "expression AS alias", in every SELECT
    ''' (a variable's "@v = expression" stays).
    ''' </summary>
    Private Function SelectAliases(t As List(Of Tok)) As List(Of Tok)
        Dim r As New List(Of Tok), i = 0
        While i < t.Count
            r.Add(t(i))
            i += 1
            If Not t(i - 1).W("SELECT") Then Continue While
            If i < t.Count AndAlso t(i).W("DISTINCT", "ALL") Then r.Add(t(i)) : i += 1
            If i < t.Count AndAlso t(i).W("TOP") Then
                Dim e_Top = If(i + 1 < t.Count AndAlso t(i + 1).P("("), MatchParen(t, i + 1), i + 1)
                If e_Top + 1 < t.Count AndAlso t(e_Top + 1).W("PERCENT") Then e_Top += 1
                r.AddRange(t.GetRange(i, e_Top - i + 1)) : i = e_Top + 1
            End If
            Dim e = i, d = 0
            While e < t.Count
                If t(e).P("(") Then d += 1
                If t(e).P(")") Then
                    If d = 0 Then Exit While
                    d -= 1
                End If
                If d = 0 AndAlso (t(e).P(";") OrElse t(e).W(SelectListEnd)) Then Exit While
                e += 1
            End While
            Dim Items = SplitTop(t, i, e)
            For k = 0 To Items.Count - 1
                Dim item = Items(k)
                If k > 0 Then r.Add(New Tok("p"c, ",", False))
                If item.Count > 2 AndAlso item(0).IsName AndAlso item(1).P("=") Then
                    Dim Wyrazenie = SelectAliases(item.GetRange(2, item.Count - 2))
                    r.Add(New Tok(Wyrazenie(0).K, Wyrazenie(0).T, item(0).Sp) With {.Col = Wyrazenie(0).Col})
                    r.AddRange(Wyrazenie.Skip(1))
                    r.Add(New Tok("w"c, "AS"))
                    r.Add(New Tok(item(0).K, item(0).T))
                Else
                    r.AddRange(SelectAliases(item))
                End If
            Next
            i = e
        End While
        Return r
    End Function

    ''' <summary>EXISTS((SELECT ...)): SQLite takes the subquery in one pair of parentheses only.</summary>
    Private Function ExistsParens(t As List(Of Tok)) As List(Of Tok)
        For k = 0 To t.Count - 3
            If Not (t(k).W("EXISTS") AndAlso t(k + 1).P("(")) Then Continue For
            While t(k + 2).P("(") AndAlso MatchParen(t, k + 2) + 1 = MatchParen(t, k + 1)
                t.RemoveAt(MatchParen(t, k + 2))
                t.RemoveAt(k + 2)
            End While
        Next
        Return t
    End Function

    ''' <summary>The declared types of the select items written as CAST(... AS type) or CONVERT(type, ...).</summary>
    Private Sub SelectHints(x As List(Of Tok), hints As List(Of String))
        If x.Count = 0 OrElse Not x(0).W("SELECT") Then Return
        Dim i = 1
        If i < x.Count AndAlso x(i).W("DISTINCT", "ALL") Then i += 1
        If i < x.Count AndAlso x(i).W("TOP") Then
            i += 1
            If i < x.Count AndAlso x(i).P("(") Then i = MatchParen(x, i)
            i += 1
            If i < x.Count AndAlso x(i).W("PERCENT") Then i += 1
        End If
        Dim e = i, d = 0
        While e < x.Count
            If x(e).P("(") Then d += 1
            If x(e).P(")") Then d -= 1
            If d = 0 AndAlso x(e).W("FROM", "WHERE", "GROUP", "ORDER", "UNION", "INTO", "HAVING", "EXCEPT", "INTERSECT") Then Exit While
            e += 1
        End While
        For Each item In SplitTop(x, i, e)
            If item.Count = 0 OrElse item.Exists(Function(z) z.P("*")) Then Exit For
            Dim h As String = Nothing
            If item.Count > 2 AndAlso item(0).W("CAST", "CONVERT") AndAlso item(1).P("(") Then
                Dim close = MatchParen(item, 1)
                If item(0).W("CAST") Then
                    Dim asAt = item.FindLastIndex(close, close - 1, Function(z) z.W("AS"))
                    If asAt > 0 Then h = TypeText(item.GetRange(asAt + 1, close - asAt - 1))
                Else
                    Dim comma = item.FindIndex(2, Function(z) z.P(","))
                    If comma > 0 Then h = TypeText(item.GetRange(2, comma - 2))
                End If
            End If
            hints.Add(h)
        Next
    End Sub

    Shared Function TypeText(t As List(Of Tok)) As String
        Return String.Concat(t.Select(Function(z) z.T)).ToLowerInvariant()
    End Function

    Private Shared ReadOnly NowSql As String = "strftime('%Y-%m-%d %H:%M:%f','now','localtime')"

    ''' <summary>Function calls and system names: GETDATE, ISNULL, CAST, CONVERT, OBJECT_ID, @@IDENTITY ...</summary>
    Private Function Functions(t As List(Of Tok)) As List(Of Tok)
        Dim r As New List(Of Tok), i = 0, escapes = 0
        While i < t.Count
            Dim x = t(i)
            ' ODBC escape { fn F(...) }: the function call alone.
            If x.P("{") AndAlso i + 1 < t.Count AndAlso t(i + 1).W("fn") Then
                escapes += 1 : i += 2 : Continue While
            End If
            If x.P("}") AndAlso escapes > 0 Then
                escapes -= 1 : i += 1 : Continue While
            End If
            Dim isCall = x.K = "w"c AndAlso i + 1 < t.Count AndAlso t(i + 1).P("(")
            Dim close = If(isCall, MatchParen(t, i + 1), -1)
            Dim rep As String = Nothing
            If x.K = "v"c Then
                If Not Vars.ContainsKey(x.T) Then Throw New SqlError(137, "Must declare the scalar variable """ & x.T & """.")
                Used.Add(x.T)
            ElseIf x.K = "w"c Then
                Select Case x.U
                    Case "GETDATE", "SYSDATETIME", "CURRENT_TIMESTAMP"
                        rep = NowSql
                    Case "GETUTCDATE"
                        rep = "strftime('%Y-%m-%d %H:%M:%f','now')"
                    Case "@@IDENTITY" : rep = "last_insert_rowid()"
                    Case "SCOPE_IDENTITY" : If isCall Then rep = "last_insert_rowid()"
                    Case "@@ROWCOUNT" : rep = "changes()"
                    Case "@@TRANCOUNT", "@@ERROR" : rep = "0"
                    Case "@@SPID" : rep = "51"
                    Case "@@VERSION" : rep = "'Microsoft SQL Server (SqlServerStandIn on SQLite " & Conn.ServerVersion & ")'"
                    Case "@@SERVERNAME" : rep = "'SqlServerStandIn'"
                    Case "DB_NAME" : If isCall AndAlso close = i + 2 Then rep = "'" & Db.Replace("'", "''") & "'"
                    Case "NEWID" : If isCall Then rep = "upper(hex(randomblob(4))||'-'||hex(randomblob(2))||'-'||hex(randomblob(2))||'-'||hex(randomblob(2))||'-'||hex(randomblob(6)))"
                    Case "ISNULL" : If isCall Then rep = "IFNULL" : close = -1
                    Case "LEN" : If isCall Then rep = "LENGTH" : close = -1
                    Case "UCASE" : If isCall Then rep = "UPPER" : close = -1
                    Case "LCASE" : If isCall Then rep = "LOWER" : close = -1
                    Case "SUBSTRING" : If isCall Then rep = "SUBSTR" : close = -1
                    Case "OBJECT_ID"
                        If isCall AndAlso t(i + 2).K = "s"c Then
                            Dim id = ObjectId(t(i + 2).T)
                            rep = If(id.HasValue, id.Value.ToString(), "NULL")
                        End If
                    Case "CAST"
                        If isCall Then
                            Dim asAt = t.FindLastIndex(close, close - i - 1, Function(z) z.W("AS"))
                            rep = CastSql(Emit(Functions(t.GetRange(i + 2, asAt - i - 2))), TypeText(t.GetRange(asAt + 1, close - asAt - 1)))
                        End If
                    Case "CONVERT"
                        If isCall Then
                            Dim args = SplitTop(t, i + 2, close)
                            rep = CastSql(Emit(Functions(args(1))), TypeText(args(0)))
                        End If
                    Case "CHARINDEX"
                        If isCall Then
                            Dim args = SplitTop(t, i + 2, close)
                            rep = "INSTR(" & Emit(Functions(args(1))) & ", " & Emit(Functions(args(0))) & ")"
                        End If
                    Case "YEAR", "MONTH", "DAY"
                        If isCall Then rep = "CAST(strftime('" & If(x.U = "YEAR", "%Y", If(x.U = "MONTH", "%m", "%d")) & "', " & Emit(Functions(t.GetRange(i + 2, close - i - 2))) & ") AS INTEGER)"
                    Case "WITH"
                        If isCall AndAlso t(i + 2).W("NOLOCK", "READUNCOMMITTED", "ROWLOCK", "UPDLOCK", "HOLDLOCK", "TABLOCK", "NOWAIT", "READPAST") Then rep = ""
                    Case "COLLATE"
                        If i + 1 < t.Count Then rep = "COLLATE CI" : close = i + 1
                End Select
            End If
            If rep Is Nothing Then
                r.Add(x) : i += 1
            Else
                If rep <> "" Then r.Add(New Tok("r"c, rep, x.Sp))
                i = If(close >= 0, close + 1, i + 1)
            End If
        End While
        Return r
    End Function

    Private Shared Function CastSql(e As String, typ As String) As String
        Dim base = typ, n = ""
        Dim p = typ.IndexOf("("c)
        If p > 0 Then base = typ.Substring(0, p) : n = typ.Substring(p + 1).TrimEnd(")"c)
        Select Case base
            Case "char", "varchar", "nchar", "nvarchar", "text", "ntext", "sysname"
                Dim s = "CAST((" & e & ") AS TEXT)"
                Return If(n <> "" AndAlso n <> "max", "SUBSTR(" & s & ",1," & n & ")", s)
            Case "int", "bigint", "smallint", "tinyint", "bit" : Return "CAST((" & e & ") AS INTEGER)"
            Case "decimal", "numeric", "money", "smallmoney"
                Dim sc = If(n.Contains(","), n.Split(","c)(1), If(base.EndsWith("money"), "4", "0"))
                Return "ROUND(CAST((" & e & ") AS REAL)," & sc & ")"
            Case "float", "real" : Return "CAST((" & e & ") AS REAL)"
            Case "datetime", "smalldatetime", "datetime2" : Return "strftime('%Y-%m-%d %H:%M:%f', " & e & ")"
            Case "date" : Return "date(" & e & ")"
            Case "uniqueidentifier" : Return "UPPER(CAST((" & e & ") AS TEXT))"
        End Select
        Return e
    End Function

    ''' <summary>SELECT TOP n ... becomes SELECT ... LIMIT n at the end of that SELECT.</summary>
    Private Function Tops(t As List(Of Tok)) As List(Of Tok)
        Do
            Dim s = -1
            For k = 0 To t.Count - 2
                Dim j = k + 1
                If t(k).W("SELECT") AndAlso t(j).W("DISTINCT", "ALL") Then j += 1
                If t(k).W("SELECT") AndAlso j < t.Count AndAlso t(j).W("TOP") Then s = j : Exit For
            Next
            If s < 0 Then Return t
            Dim e = s + 1
            If t(e).P("(") Then e = MatchParen(t, e)
            Dim count = Emit(t.GetRange(s + 1, e - s))
            Dim percent = e + 1 < t.Count AndAlso t(e + 1).W("PERCENT")
            If percent Then e += 1
            If e + 2 < t.Count AndAlso t(e + 1).W("WITH") AndAlso t(e + 2).W("TIES") Then e += 2
            t.RemoveRange(s, e - s + 1)
            Dim d = 0, at = t.Count
            For k = s To t.Count - 1
                If t(k).P("(") Then d += 1
                If t(k).P(")") Then
                    If d = 0 Then at = k : Exit For
                    d -= 1
                End If
            Next
            If Not percent Then t.Insert(at, New Tok("r"c, "LIMIT " & count))
        Loop
    End Function

    ' T-SQL joins text with +; SQLite needs ||. A + becomes || when an operand next to it is text.
    Private Shared ReadOnly NotOperands As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
        "SELECT", "WHERE", "AND", "OR", "NOT", "THEN", "ELSE", "WHEN", "CASE", "AS", "ON", "IN", "IS", "LIKE", "RETURN",
        "SET", "VALUES", "BY", "DISTINCT", "TOP", "BETWEEN", "PRINT"}
    Private Shared ReadOnly TextFuncs As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
        "UPPER", "LOWER", "LTRIM", "RTRIM", "TRIM", "SUBSTR", "REPLACE", "CHAR", "NCHAR", "QUOTENAME", "STR", "CONCAT",
        "strftime", "date", "datetime", "hex", "SPACE", "REPLICATE", "REVERSE", "STUFF", "OBJECT_NAME", "SCHEMA_NAME", "TYPE_NAME"}

    Private Shared Function IsOperandEnd(x As Tok) As Boolean
        If x.K = "p"c Then Return x.P(")")
        Return x.K <> "w"c OrElse Not NotOperands.Contains(x.T)
    End Function

    Private Function IsTextCol(name As String) As Boolean
        If TextColsCache Is Nothing Then
            TextColsCache = New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
            Dim schemas As New List(Of String) From {"main", "temp"}
            schemas.AddRange(Attached)
            For Each s In schemas
                For Each tb In Rows("SELECT name FROM " & Q(s) & ".sqlite_master WHERE type IN ('table','view')")
                    For Each c In Rows("PRAGMA " & Q(s) & ".table_info(" & Q(CStr(tb(0))) & ")")
                        Dim ty = Convert.ToString(c(2)).ToLowerInvariant()
                        If ty.Contains("char") OrElse ty.Contains("text") OrElse ty.Contains("xml") OrElse ty = "sysname" Then TextColsCache.Add(CStr(c(1)))
                    Next
                Next
            Next
        End If
        Return TextColsCache.Contains(name)
    End Function

    Private Function RawIsText(x As Tok) As Boolean
        If x.T.StartsWith("strftime") OrElse x.T.StartsWith("'") OrElse x.T.StartsWith("SUBSTR(CAST") OrElse x.T.StartsWith("UPPER(") OrElse x.T.EndsWith("AS TEXT)") OrElse x.T.StartsWith("date(") Then Return True
        Return x.Col IsNot Nothing AndAlso IsTextCol(x.Col)
    End Function

    Private Function LeftText(t As List(Of Tok), k As Integer) As Boolean
        Dim x = t(k)
        Select Case x.K
            Case "s"c : Return True
            Case "v"c : Return TypeOf Vars(x.T) Is String
            Case "r"c : Return RawIsText(x)
            Case "w"c, "q"c
                If x.W("END") Then
                    Dim d = 0
                    For j = k To 0 Step -1
                        If t(j).W("END") Then d += 1
                        If t(j).W("CASE") Then
                            d -= 1
                            If d = 0 Then Return CaseText(t, j)
                        End If
                    Next
                    Return False
                End If
                Return IsTextCol(x.T)
            Case Else
                If Not x.P(")") Then Return False
                Dim o = MatchOpen(t, k)
                If o > 0 AndAlso t(o - 1).K = "w"c Then
                    If TextFuncs.Contains(t(o - 1).T) Then Return True
                    If t(o - 1).W("IFNULL", "COALESCE") Then Return RightText(t, o + 1)
                    If Not NotOperands.Contains(t(o - 1).T) Then Return False
                End If
                If o >= 0 AndAlso o + 1 < k AndAlso t(o + 1).W("SELECT") Then Return RightText(t, o + 2)
                Return o >= 0 AndAlso k - 1 > o AndAlso LeftText(t, k - 1)
        End Select
    End Function

    Private Function RightText(t As List(Of Tok), k As Integer) As Boolean
        If k >= t.Count Then Return False
        Dim x = t(k)
        Select Case x.K
            Case "s"c : Return True
            Case "v"c : Return TypeOf Vars(x.T) Is String
            Case "r"c : Return RawIsText(x)
            Case "w"c, "q"c
                If x.W("CASE") Then Return CaseText(t, k)
                If x.W("DISTINCT") Then Return RightText(t, k + 1)
                If k + 1 < t.Count AndAlso t(k + 1).P("(") Then
                    If TextFuncs.Contains(x.T) Then Return True
                    Return x.W("IFNULL", "COALESCE") AndAlso RightText(t, k + 2)
                End If
                While k + 2 < t.Count AndAlso t(k + 1).P(".") AndAlso t(k + 2).IsName
                    k += 2
                End While
                Return IsTextCol(t(k).T)
            Case Else
                If x.P("(") Then Return RightText(t, k + 1 + If(k + 1 < t.Count AndAlso t(k + 1).W("SELECT"), 1, 0))
                Return False
        End Select
    End Function

    Private Function CaseText(t As List(Of Tok), k As Integer) As Boolean
        Dim d = 0
        For j = k To t.Count - 1
            If t(j).W("CASE") Then d += 1
            If t(j).W("END") Then
                d -= 1
                If d = 0 Then Return False
            End If
            If d = 1 AndAlso t(j).W("THEN", "ELSE") AndAlso RightText(t, j + 1) Then Return True
        Next
        Return False
    End Function
End Class

''' <summary>Text comparison as SQL Server's Polish_CI_AS does it: case-insensitive, trailing spaces ignored.</summary>
<SqliteFunction(Name:="CI", FuncType:=FunctionType.Collation)>
Public NotInheritable Class CiCollation
    Inherits SqliteFunction
    Private Shared ReadOnly Pl As CultureInfo = CultureInfo.GetCultureInfo("pl-PL")
    Public Overrides Function Compare(a As String, b As String) As Integer
        Return String.Compare(If(a, "").TrimEnd(" "c), If(b, "").TrimEnd(" "c), Pl, CompareOptions.IgnoreCase)
    End Function
End Class

''' <summary>LIKE with T-SQL patterns (%, _, [a-z], [^x]) and case-insensitive beyond ASCII.</summary>
<SqliteFunction(Name:="like", Arguments:=-1, FuncType:=FunctionType.Scalar)>
Public NotInheritable Class LikeFunction
    Inherits SqliteFunction
    Public Overrides Function Invoke(args As Object()) As Object
        If TypeOf args(0) Is DBNull OrElse TypeOf args(1) Is DBNull Then Return DBNull.Value
        Dim p = Convert.ToString(args(0), CultureInfo.InvariantCulture), esc = If(args.Length > 2, Convert.ToString(args(2)), "")
        Dim rx As New StringBuilder("^")
        Dim i = 0
        While i < p.Length
            Dim c = p(i)
            If esc <> "" AndAlso c = esc(0) AndAlso i + 1 < p.Length Then
                rx.Append(Regex.Escape(p(i + 1).ToString())) : i += 1
            ElseIf c = "%"c Then
                rx.Append(".*")
            ElseIf c = "_"c Then
                rx.Append(".")
            ElseIf c = "["c AndAlso p.IndexOf("]"c, i + 1) > i + 1 Then
                Dim e = p.IndexOf("]"c, i + 1), body = p.Substring(i + 1, e - i - 1)
                rx.Append("[").Append(If(body.StartsWith("^"), "^" & body.Substring(1).Replace("\", "\\"), body.Replace("\", "\\"))).Append("]")
                i = e
            Else
                rx.Append(Regex.Escape(c.ToString()))
            End If
            i += 1
        End While
        rx.Append("$")
        Return If(Regex.IsMatch(Convert.ToString(args(1), CultureInfo.InvariantCulture), rx.ToString(), RegexOptions.IgnoreCase Or RegexOptions.Singleline Or RegexOptions.CultureInvariant), 1L, 0L)
    End Function
End Class
