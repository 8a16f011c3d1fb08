' Databases, system catalog and DDL of the SQL Server stand-in (see Program.vb): one SQLite file
' per database; sys.* and INFORMATION_SCHEMA filled from the SQLite schema when a statement
' names them; CREATE/ALTER/DROP TABLE, indexes, sp_rename and bulk load kept in SQL Server's
' terms. Default constraints (their names and T-SQL text) and primary-key names, which SQLite
' does not keep, are rows of the table __tsql_meta in each database.
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Friend Module Catalog
    Public Const MetaTable = "__tsql_meta(kind TEXT, tbl TEXT COLLATE CI, col TEXT COLLATE CI, name TEXT COLLATE CI, def TEXT)"

    Function DbFile(name As String) As String
        If String.IsNullOrEmpty(name) Then Return Nothing
        For Each f In Directory.GetFiles(DataDir, "*.sqlite")
            If Path.GetFileNameWithoutExtension(f).Equals(name, StringComparison.OrdinalIgnoreCase) Then Return f
        Next
        Return Nothing
    End Function

    Function Databases() As List(Of String)
        Return Directory.GetFiles(DataDir, "*.sqlite").Select(Function(f) Path.GetFileNameWithoutExtension(f)).
            OrderBy(Function(n) If(n.Equals("master", StringComparison.OrdinalIgnoreCase), "", n), StringComparer.OrdinalIgnoreCase).ToList()
    End Function

    Function Connect(file As String) As SqliteConnection
        Dim c As New SqliteConnection("Data Source=" & file & ";Version=3;BinaryGUID=False;Default Timeout=30")
        c.Open()
        Using cmd = c.CreateCommand()
            cmd.CommandText = "CREATE TABLE IF NOT EXISTS " & MetaTable
            cmd.ExecuteNonQuery()
        End Using
        Return c
    End Function

    Sub CreateDatabase(name As String, ifMissing As Boolean)
        If DbFile(name) IsNot Nothing Then
            If ifMissing Then Return
            Throw New SqlError(1801, "Database '" & name & "' already exists. Choose a different database name.")
        End If
        If name.Trim() = "" OrElse name.IndexOfAny(Path.GetInvalidFileNameChars()) >= 0 Then Throw New SqlError(102, "Incorrect syntax near '" & name & "'.")
        Using c = Connect(Path.Combine(DataDir, name & ".sqlite")), cmd = c.CreateCommand()
            cmd.CommandText = "INSERT INTO __tsql_meta VALUES ('DB', '', '', @n, @g)"
            cmd.Parameters.Add(New SqliteParameter("@n", name))
            cmd.Parameters.Add(New SqliteParameter("@g", Guid.NewGuid().ToString().ToUpperInvariant()))
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>The service_broker_guid a database got when it was created.</summary>
    Function DbGuid(name As String) As Object
        Using c = Connect(DbFile(name)), cmd = c.CreateCommand()
            cmd.CommandText = "SELECT def FROM __tsql_meta WHERE kind = 'DB'"
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ''' <summary>A stable object_id for a table or constraint name of a database.</summary>
    Function ObjId(db As String, name As String) As Integer
        Dim h As Long = 2166136261L
        For Each ch In (db & "|" & name).ToLowerInvariant()
            h = ((h Xor AscW(ch)) * 16777619L) And &HFFFFFFFFL
        Next
        Return CInt(h And &H3FFFFFFFL) + 1000
    End Function

    ''' <summary>"CDN.Bazy" gives (CDN, Bazy); "JK_CFG" gives (dbo, JK_CFG).</summary>
    Function SplitName(sqliteName As String) As String()
        Dim i = sqliteName.IndexOf("."c)
        Return If(i > 0, {sqliteName.Substring(0, i), sqliteName.Substring(i + 1)}, {"dbo", sqliteName})
    End Function

    Function IsTextType(t As String) As Boolean
        Return t.Contains("char") OrElse t.Contains("text") OrElse t = "sysname" OrElse t = "xml"
    End Function

    ''' <summary>INFORMATION_SCHEMA/sys.columns facts of a T-SQL type: charMax, octets, precision, radix, scale, dtPrecision, system_type_id, max_length.</summary>
    Function TypeFacts(ttype As String) As Object()
        Dim base = ttype, a As Integer? = Nothing, b As Integer? = Nothing
        Dim p = ttype.IndexOf("("c)
        If p > 0 Then
            base = ttype.Substring(0, p)
            Dim args = ttype.Substring(p + 1).TrimEnd(")"c).Split(","c)
            a = If(args(0) = "max", -1, CInt(Val(args(0))))
            If args.Length > 1 Then b = CInt(Val(args(1)))
        End If
        Select Case base
            Case "nvarchar", "nchar" : Return {If(a, 1), If(a = -1, -1, If(a, 1) * 2), Nothing, Nothing, Nothing, Nothing, If(base = "nvarchar", 231, 239), If(a = -1, -1, If(a, 1) * 2)}
            Case "varchar", "char" : Return {If(a, 1), If(a, 1), Nothing, Nothing, Nothing, Nothing, If(base = "varchar", 167, 175), If(a, 1)}
            Case "ntext" : Return {1073741823, 2147483646, Nothing, Nothing, Nothing, Nothing, 99, 16}
            Case "text" : Return {2147483647, 2147483647, Nothing, Nothing, Nothing, Nothing, 35, 16}
            Case "sysname" : Return {128, 256, Nothing, Nothing, Nothing, Nothing, 231, 256}
            Case "int" : Return {Nothing, Nothing, 10, 10, 0, Nothing, 56, 4}
            Case "bigint" : Return {Nothing, Nothing, 19, 10, 0, Nothing, 127, 8}
            Case "smallint" : Return {Nothing, Nothing, 5, 10, 0, Nothing, 52, 2}
            Case "tinyint" : Return {Nothing, Nothing, 3, 10, 0, Nothing, 48, 1}
            Case "bit" : Return {Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, 104, 1}
            Case "decimal", "numeric" : Return {Nothing, Nothing, If(a, 18), 10, If(b, 0), Nothing, If(base = "decimal", 106, 108), If(If(a, 18) <= 9, 5, If(If(a, 18) <= 19, 9, If(If(a, 18) <= 28, 13, 17)))}
            Case "money" : Return {Nothing, Nothing, 19, 10, 4, Nothing, 60, 8}
            Case "float" : Return {Nothing, Nothing, 53, 2, Nothing, Nothing, 62, 8}
            Case "real" : Return {Nothing, Nothing, 24, 2, Nothing, Nothing, 59, 4}
            Case "datetime" : Return {Nothing, Nothing, Nothing, Nothing, Nothing, 3, 61, 8}
            Case "date" : Return {Nothing, Nothing, Nothing, Nothing, Nothing, 0, 40, 3}
            Case "uniqueidentifier" : Return {Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, 36, 16}
            Case "varbinary", "binary" : Return {If(a, 1), If(a, 1), Nothing, Nothing, Nothing, Nothing, If(base = "varbinary", 165, 173), If(a, 1)}
        End Select
        Return {Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, 0, 0}
    End Function
End Module

Friend Class ColDef
    Public Name, TType As String, NotNull, Identity, Pk As Boolean
    Public DefName, DefT, DefS As String   ' default constraint: name, T-SQL text as SQL Server shows it, SQLite expression
    Public Src As String                   ' what a rebuild copies into the column
End Class

Friend Class TableRef
    Public Prefix, Name As String          ' "" or "Baza". ; SQLite table name ("JK_CFG", "CDN.Bazy")
End Class

Partial Friend Class Session
    ' ---------------------------------------------------------------- system catalog

    Private Function UserTables(p As String) As List(Of Object())
        Return Rows("SELECT name, type FROM " & p & "sqlite_master WHERE type IN ('table','view') AND name NOT LIKE 'sqlite\_%' ESCAPE '\' AND name NOT LIKE '\_\_tsql%' ESCAPE '\' ORDER BY name")
    End Function

    Private Function DbOf(p As String) As String
        Return If(p = "", Db, p.Substring(1, p.Length - 3).Replace("""""", """"))
    End Function

    ''' <summary>Fills a TEMP table with a catalog view (sys.objects ...) of a database and gives its name.</summary>
    Function CatalogTable(db As String, key As String) As String
        Dim server = key = "sys.databases" OrElse key = "dbo.sysdatabases"
        Dim p = If(server, "", Prefix(db)), dbName = DbOf(p)
        Dim tname = If(p = "", key, dbName & ":" & key)
        Dim cols As String = Nothing, data As New List(Of Object())
        Select Case key
            Case "sys.databases", "dbo.sysdatabases"
                cols = "name nvarchar(128), database_id int, dbid smallint, state int, state_desc nvarchar(60), service_broker_guid uniqueidentifier, collation_name nvarchar(128), compatibility_level tinyint"
                Dim id = 4
                For Each d In Catalog.Databases()
                    Dim n = If(d.Equals("master", StringComparison.OrdinalIgnoreCase), 1, id + 1)
                    If n > 1 Then id = n
                    data.Add({d, n, n, 0, "ONLINE", Catalog.DbGuid(d), "Polish_CI_AS", 150})
                Next
            Case "sys.objects", "sys.tables", "dbo.sysobjects"
                cols = "name nvarchar(128), object_id int, id int, principal_id int, schema_id int, parent_object_id int, parent_obj int, type nvarchar(2), xtype nvarchar(2), type_desc nvarchar(60), create_date datetime, modify_date datetime, is_ms_shipped bit"
                For Each tb In UserTables(p)
                    Dim view = CStr(tb(1)) = "view"
                    If view AndAlso key = "sys.tables" Then Continue For
                    Dim sn = Catalog.SplitName(CStr(tb(0))), id = Catalog.ObjId(dbName, CStr(tb(0)))
                    Dim ty = If(view, "V", "U")
                    data.Add({sn(1), id, id, Nothing, SchemaId(sn(0)), 0, 0, ty, ty, If(view, "VIEW", "USER_TABLE"), Nothing, Nothing, False})
                Next
                If key <> "sys.tables" Then
                    For Each m In Rows("SELECT kind, tbl, name FROM " & p & "__tsql_meta WHERE kind IN ('D','PK')")
                        Dim id = Catalog.ObjId(dbName, CStr(m(2))), parent = Catalog.ObjId(dbName, CStr(m(1))), ty = CStr(m(0))
                        data.Add({m(2), id, id, Nothing, SchemaId(Catalog.SplitName(CStr(m(1)))(0)), parent, parent, ty, ty, If(ty = "D", "DEFAULT_CONSTRAINT", "PRIMARY_KEY_CONSTRAINT"), Nothing, Nothing, False})
                    Next
                End If
            Case "sys.columns", "information_schema.columns"
                If key = "sys.columns" Then
                    cols = "object_id int, name nvarchar(128), column_id int, system_type_id tinyint, user_type_id int, max_length smallint, precision tinyint, scale tinyint, is_nullable bit, is_identity bit, is_computed bit, default_object_id int, collation_name nvarchar(128)"
                Else
                    cols = "TABLE_CATALOG nvarchar(128), TABLE_SCHEMA nvarchar(128), TABLE_NAME nvarchar(128), COLUMN_NAME nvarchar(128), ORDINAL_POSITION int, COLUMN_DEFAULT nvarchar(4000), IS_NULLABLE varchar(3), DATA_TYPE nvarchar(128), CHARACTER_MAXIMUM_LENGTH int, CHARACTER_OCTET_LENGTH int, NUMERIC_PRECISION tinyint, NUMERIC_PRECISION_RADIX smallint, NUMERIC_SCALE int, DATETIME_PRECISION smallint, CHARACTER_SET_NAME nvarchar(128), COLLATION_NAME nvarchar(128)"
                End If
                For Each tb In UserTables(p)
                    Dim sn = Catalog.SplitName(CStr(tb(0))), k = 0
                    For Each c In LoadCols(New TableRef With {.Prefix = p, .Name = CStr(tb(0))})
                        k += 1
                        Dim f = Catalog.TypeFacts(c.TType), base = c.TType.Split("("c)(0), coll = If(Catalog.IsTextType(c.TType), "Polish_CI_AS", Nothing)
                        If key = "sys.columns" Then
                            data.Add({Catalog.ObjId(dbName, CStr(tb(0))), c.Name, k, f(6), f(6), f(7), If(f(2), 0), If(f(4), 0), Not c.NotNull, c.Identity, False, If(c.DefName Is Nothing, 0, Catalog.ObjId(dbName, c.DefName)), coll})
                        Else
                            data.Add({dbName, sn(0), sn(1), c.Name, k, c.DefT, If(c.NotNull, "NO", "YES"), base, f(0), f(1), f(2), f(3), f(4), f(5), If(coll Is Nothing, Nothing, "UNICODE"), coll})
                        End If
                    Next
                Next
            Case "sys.indexes"
                cols = "object_id int, name nvarchar(128), index_id int, type tinyint, type_desc nvarchar(60), is_unique bit, is_primary_key bit"
                For Each m In Rows("SELECT tbl, name FROM " & p & "__tsql_meta WHERE kind = 'PK'")
                    data.Add({Catalog.ObjId(dbName, CStr(m(0))), m(1), 1, 1, "CLUSTERED", True, True})
                Next
                Dim n = 1
                For Each ix In Rows("SELECT tbl_name, name, sql FROM " & p & "sqlite_master WHERE type = 'index' AND sql IS NOT NULL")
                    n += 1
                    data.Add({Catalog.ObjId(dbName, CStr(ix(0))), ix(1), n, 2, "NONCLUSTERED", CStr(ix(2)).StartsWith("CREATE UNIQUE", StringComparison.OrdinalIgnoreCase), False})
                Next
            Case "sys.schemas"
                cols = "name nvarchar(128), schema_id int, principal_id int"
                Dim names As New List(Of String) From {"dbo", "guest", "INFORMATION_SCHEMA", "sys"}
                For Each tb In UserTables(p)
                    Dim s = Catalog.SplitName(CStr(tb(0)))(0)
                    If Not names.Contains(s, StringComparer.OrdinalIgnoreCase) Then names.Add(s)
                Next
                For Each s In names : data.Add({s, SchemaId(s), 1}) : Next
            Case "information_schema.tables"
                cols = "TABLE_CATALOG nvarchar(128), TABLE_SCHEMA nvarchar(128), TABLE_NAME nvarchar(128), TABLE_TYPE varchar(10)"
                For Each tb In UserTables(p)
                    Dim sn = Catalog.SplitName(CStr(tb(0)))
                    data.Add({dbName, sn(0), sn(1), If(CStr(tb(1)) = "view", "VIEW", "BASE TABLE")})
                Next
        End Select
        Exec("CREATE TEMP TABLE IF NOT EXISTS " & Q(tname) & " (" & Regex.Replace(cols, "(n?varchar\(\d+\))", "$1 COLLATE CI") & ")")
        Exec("DELETE FROM temp." & Q(tname))
        Dim ins = "INSERT INTO temp." & Q(tname) & " VALUES (" & String.Join(", ", Enumerable.Range(0, cols.Split(","c).Length).Select(Function(k) "@" & k)) & ")"
        Exec("BEGIN")
        For Each row In data : Exec(ins, row) : Next
        Exec("COMMIT")
        Return tname
    End Function

    Private Shared Function SchemaId(s As String) As Integer
        Select Case s.ToLowerInvariant()
            Case "dbo" : Return 1
            Case "guest" : Return 2
            Case "information_schema" : Return 3
            Case "sys" : Return 4
        End Select
        Return 5 + Catalog.ObjId("", s) Mod 1000
    End Function

    ''' <summary>OBJECT_ID('[db].[schema].[name]') for tables, views and constraints; Nothing when there is none.</summary>
    Private Function ObjectId(name As String) As Integer?
        Dim ref As TableRef
        Try
            ref = RefOf(NameParts(name))
        Catch ex As SqlError
            Return Nothing
        End Try
        Dim dbName = DbOf(ref.Prefix), last = NameParts(name).Last()
        If Rows("SELECT 1 FROM " & ref.Prefix & "sqlite_master WHERE type IN ('table','view') AND name = @0 COLLATE CI", ref.Name).Count > 0 Then Return Catalog.ObjId(dbName, ref.Name)
        If Rows("SELECT 1 FROM " & ref.Prefix & "__tsql_meta WHERE kind IN ('D','PK') AND name = @0", last).Count > 0 Then Return Catalog.ObjId(dbName, last)
        Return Nothing
    End Function

    ' ---------------------------------------------------------------- tables

    Shared Function NameParts(s As String) As List(Of String)
        Dim parts As New List(Of String) From {""}
        For Each x In Lex(s)
            If x.P(".") Then parts.Add("") Else parts(parts.Count - 1) = x.T
        Next
        Return parts
    End Function

    Private Function RefOf(parts As List(Of String)) As TableRef
        Dim n = parts.Count
        Dim sch = If(n >= 2 AndAlso parts(n - 2) <> "", parts(n - 2), "dbo")
        Return New TableRef With {.Prefix = Prefix(If(n >= 3, parts(n - 3), Nothing)), .Name = SqliteName(sch, parts(n - 1))}
    End Function

    Private Function ParseRef(t As List(Of Tok), ByRef j As Integer) As TableRef
        Dim parts As New List(Of String) From {t(j).T}
        j += 1
        While j < t.Count AndAlso t(j).P(".")
            If j + 1 < t.Count AndAlso t(j + 1).IsName Then
                parts.Add(t(j + 1).T) : j += 2
            Else
                parts.Add("") : j += 1
            End If
        End While
        Return RefOf(parts)
    End Function

    ''' <summary>The columns of a table in SQL Server's terms; Nothing when it does not exist.</summary>
    Private Function LoadCols(ref As TableRef) As List(Of ColDef)
        Dim ddl = Rows("SELECT sql FROM " & ref.Prefix & "sqlite_master WHERE type IN ('table','view') AND name = @0 COLLATE CI", ref.Name)
        If ddl.Count = 0 Then Return Nothing
        Dim auto = Convert.ToString(ddl(0)(0)).ToUpperInvariant().Contains("AUTOINCREMENT")
        Dim cols As New List(Of ColDef)
        For Each c In Rows("PRAGMA " & If(ref.Prefix = "", "main.", ref.Prefix) & "table_info(" & Q(ref.Name) & ")")
            Dim ty = Convert.ToString(c(2)).ToLowerInvariant().Replace("(-1)", "(max)")
            Dim col As New ColDef With {.Name = CStr(c(1)), .TType = If(ty = "integer", "int", ty), .NotNull = Convert.ToInt64(c(3)) <> 0,
                .DefS = If(c(4) Is Nothing, Nothing, CStr(c(4))), .Pk = Convert.ToInt64(c(5)) > 0, .Src = Q(CStr(c(1)))}
            col.Identity = col.Pk AndAlso ty = "integer" AndAlso auto
            If col.Identity Then col.NotNull = True
            cols.Add(col)
        Next
        For Each m In Rows("SELECT col, name, def FROM " & ref.Prefix & "__tsql_meta WHERE kind = 'D' AND tbl = @0", ref.Name)
            Dim c = cols.Find(Function(x) x.Name.Equals(CStr(m(0)), StringComparison.OrdinalIgnoreCase))
            If c IsNot Nothing Then c.DefName = CStr(m(1)) : c.DefT = CStr(m(2))
        Next
        Return cols
    End Function

    Private Shared Function TableSql(p As String, name As String, cols As List(Of ColDef)) As String
        Dim defs As New List(Of String)
        For Each c In cols
            If c.Identity Then
                defs.Add(Q(c.Name) & " INTEGER PRIMARY KEY AUTOINCREMENT")
            Else
                defs.Add(Q(c.Name) & " " & c.TType.Replace("(max)", "(-1)") & If(c.NotNull, " NOT NULL", "") &
                         If(c.DefS Is Nothing, "", " DEFAULT (" & c.DefS & ")") & If(Catalog.IsTextType(c.TType), " COLLATE CI", ""))
            End If
        Next
        Dim pk = cols.Where(Function(c) c.Pk).Select(Function(c) Q(c.Name)).ToList()
        If pk.Count > 0 AndAlso Not cols.Any(Function(c) c.Identity) Then defs.Add("PRIMARY KEY (" & String.Join(", ", pk) & ")")
        Return "CREATE TABLE " & p & Q(name) & " (" & String.Join(", ", defs) & ")"
    End Function

    Private Sub WriteMeta(ref As TableRef, cols As List(Of ColDef))
        Exec("DELETE FROM " & ref.Prefix & "__tsql_meta WHERE kind = 'D' AND tbl = @0", ref.Name)
        For Each c In cols.Where(Function(x) x.DefName IsNot Nothing)
            Exec("INSERT INTO " & ref.Prefix & "__tsql_meta VALUES ('D', @0, @1, @2, @3)", ref.Name, c.Name, c.DefName, c.DefT)
        Next
    End Sub

    ''' <summary>Makes the table anew with the given columns and copies its rows over (SQLite cannot alter columns).</summary>
    Private Sub Rebuild(ref As TableRef, cols As List(Of ColDef))
        Dim p = ref.Prefix, n = ref.Name, tmp = "__tsql_new"
        Dim idx = Rows("SELECT sql FROM " & p & "sqlite_master WHERE type = 'index' AND tbl_name = @0 COLLATE CI AND sql IS NOT NULL", n)
        Dim seq As Object = Nothing
        If Rows("SELECT 1 FROM " & p & "sqlite_master WHERE name = 'sqlite_sequence'").Count > 0 Then
            Dim s = Rows("SELECT seq FROM " & p & "sqlite_sequence WHERE name = @0 COLLATE CI", n)
            If s.Count > 0 Then seq = s(0)(0)
        End If
        Exec("BEGIN")
        Try
            Exec(TableSql(p, tmp, cols))
            Dim copy = cols.Where(Function(c) c.Src IsNot Nothing).ToList()
            If copy.Count > 0 Then Exec("INSERT INTO " & p & Q(tmp) & " (" & String.Join(", ", copy.Select(Function(c) Q(c.Name))) & ") SELECT " & String.Join(", ", copy.Select(Function(c) c.Src)) & " FROM " & p & Q(n))
            Exec("DROP TABLE " & p & Q(n))
            Exec("ALTER TABLE " & p & Q(tmp) & " RENAME TO " & Q(n))
            For Each ix In idx
                Exec(Regex.Replace(CStr(ix(0)), "^CREATE\s+(UNIQUE\s+)?INDEX\s+(""[^""]*""\.|\w+\.)?", "CREATE $1INDEX " & p, RegexOptions.IgnoreCase))
            Next
            If seq IsNot Nothing Then
                Exec("DELETE FROM " & p & "sqlite_sequence WHERE name = @0", n)
                Exec("INSERT INTO " & p & "sqlite_sequence (name, seq) VALUES (@0, @1)", n, seq)
            End If
            WriteMeta(ref, cols)
            Exec("COMMIT")
        Catch
            Exec("ROLLBACK")
            Throw
        End Try
    End Sub

    ''' <summary>name type [IDENTITY] [NOT NULL] [CONSTRAINT x] [DEFAULT (v)] [PRIMARY KEY] of CREATE TABLE / ALTER TABLE.</summary>
    Private Function ParseColDef(it As List(Of Tok), tbl As String, ByRef pkName As String) As ColDef
        Dim c As New ColDef With {.Name = it(0).T}, k = 1, cname As String = Nothing
        If k < it.Count AndAlso it(k).W("AS") Then Throw New SqlError(50000, "The SQL Server stand-in does not keep computed columns.")
        If k < it.Count AndAlso it(k).IsName AndAlso Not it(k).W("NOT", "NULL", "IDENTITY", "CONSTRAINT", "DEFAULT", "PRIMARY") Then
            c.TType = it(k).T.ToLowerInvariant()
            k += 1
            If k < it.Count AndAlso it(k).P("(") Then
                Dim close = MatchParen(it, k)
                c.TType &= TypeText(it.GetRange(k, close - k + 1))
                k = close + 1
            End If
            If c.TType = "integer" Then c.TType = "int"
        End If
        If c.TType Is Nothing Then Throw New SqlError(173, "The definition for column '" & c.Name & "' must include a data type.")
        While k < it.Count
            Dim x = it(k)
            If x.W("IDENTITY") Then
                c.Identity = True : c.Pk = True
                If k + 1 < it.Count AndAlso it(k + 1).P("(") Then k = MatchParen(it, k + 1)
            ElseIf x.W("NOT") AndAlso k + 1 < it.Count AndAlso it(k + 1).W("NULL") Then
                c.NotNull = True : k += 1
            ElseIf x.W("CONSTRAINT") AndAlso k + 1 < it.Count Then
                cname = it(k + 1).T : k += 1
            ElseIf x.W("DEFAULT") AndAlso k + 1 < it.Count Then
                Dim e = k + 1
                If it(e).P("(") Then
                    e = MatchParen(it, e)
                ElseIf it(e).P("-") OrElse (it(e).K = "w"c AndAlso e + 1 < it.Count AndAlso it(e + 1).P("(")) Then
                    e = If(it(e).P("-"), e + 1, MatchParen(it, e + 1))
                End If
                SetDefault(c, it.GetRange(k + 1, e - k), If(cname, "DF__" & tbl & "__" & c.Name))
                k = e
            ElseIf x.W("PRIMARY") Then
                c.Pk = True : pkName = If(cname, "PK__" & tbl) : k += 1
            End If
            k += 1
        End While
        Return c
    End Function

    ''' <summary>Sets a default constraint; DefT is the text SQL Server shows, e.g. ('') or ((0)) or (getdate()).</summary>
    Private Sub SetDefault(c As ColDef, e As List(Of Tok), name As String)
        While e.Count > 2 AndAlso e(0).P("(") AndAlso MatchParen(e, 0) = e.Count - 1
            e = e.GetRange(1, e.Count - 2)
        End While
        Dim inner = String.Join("", e.Select(Function(x, k) If(k > 0 AndAlso x.Sp, " ", "") & If(x.K = "s"c, x.Text(), If(x.K = "q"c, "[" & x.T & "]", If(x.K = "w"c, x.T.ToLowerInvariant(), x.T)))))
        Dim isNum = e.All(Function(x) x.K = "n"c OrElse x.P("-"))
        c.DefName = name
        c.DefT = If(isNum, "((" & inner & "))", "(" & inner & ")")
        c.DefS = Translate(e, 0, e.Count)
        If (c.TType.StartsWith("date") OrElse c.TType = "smalldatetime") AndAlso c.DefS.Trim() = "''" Then c.DefS = "'1900-01-01 00:00:00.000'"
    End Sub

    Private Sub Create(t As List(Of Tok))
        Dim j = 1, unique = False
        If t(j).W("TABLE") Then CreateTable(t, j + 1) : Return
        If t(j).W("DATABASE") Then Catalog.CreateDatabase(t(j + 1).T, False) : Return
        If t(j).W("VIEW") Then
            j += 1
            Dim ref = ParseRef(t, j)
            Dim body = Translate(t, j + 1, t.Count)
            Exec("CREATE VIEW " & ref.Prefix & Q(ref.Name) & " AS " & body)
            Return
        End If
        While j < t.Count AndAlso t(j).W("UNIQUE", "CLUSTERED", "NONCLUSTERED")
            If t(j).W("UNIQUE") Then unique = True
            j += 1
        End While
        If j + 2 < t.Count AndAlso t(j).W("INDEX") AndAlso t(j + 2).W("ON") Then
            Dim name = t(j + 1).T
            j += 3
            Dim ref = ParseRef(t, j)
            Dim close = MatchParen(t, j)
            Exec("CREATE " & If(unique, "UNIQUE ", "") & "INDEX " & ref.Prefix & Q(name) & " ON " & Q(ref.Name) & " (" & Emit(t.GetRange(j + 1, close - j - 1)) & ")")
            Return
        End If
        Throw New SqlError(50000, "The SQL Server stand-in does not run CREATE " & t(1).U & ".")
    End Sub

    Private Sub CreateTable(t As List(Of Tok), j As Integer)
        Dim ref = ParseRef(t, j)
        If j >= t.Count OrElse Not t(j).P("(") Then Throw New SqlError(102, "Incorrect syntax near '" & ref.Name & "'.")
        If LoadCols(ref) IsNot Nothing Then Throw New SqlError(2714, "There is already an object named '" & Catalog.SplitName(ref.Name)(1) & "' in the database.")
        Dim close = MatchParen(t, j)
        Dim cols As New List(Of ColDef), pkName As String = Nothing, pkCols As New List(Of String), uniques As New List(Of String)
        For Each it In SplitTop(t, j + 1, close)
            If it(0).W("CONSTRAINT", "PRIMARY", "UNIQUE", "FOREIGN", "CHECK") Then
                Dim k = 0, cname As String = Nothing
                If it(0).W("CONSTRAINT") Then cname = it(1).T : k = 2
                Dim open = it.FindIndex(k, Function(x) x.P("("))
                If open < 0 Then Continue For
                Dim names = it.GetRange(open + 1, MatchParen(it, open) - open - 1).Where(Function(x) x.IsName AndAlso Not x.W("ASC", "DESC")).Select(Function(x) x.T).ToList()
                If it(k).W("PRIMARY") Then
                    pkName = If(cname, "PK__" & ref.Name) : pkCols = names
                ElseIf it(k).W("UNIQUE") Then
                    uniques.Add(If(cname, "UQ__" & ref.Name & "__" & String.Join("_", names)) & "|" & String.Join(",", names.Select(Function(x) Q(x))))
                End If
            Else
                cols.Add(ParseColDef(it, ref.Name, pkName))
            End If
        Next
        For Each c In cols
            If pkCols.Contains(c.Name, StringComparer.OrdinalIgnoreCase) Then c.Pk = True
        Next
        Exec(TableSql(ref.Prefix, ref.Name, cols))
        WriteMeta(ref, cols)
        If pkName IsNot Nothing Then Exec("INSERT INTO " & ref.Prefix & "__tsql_meta VALUES ('PK', @0, '', @1, '')", ref.Name, pkName)
        For Each u In uniques
            Exec("CREATE UNIQUE INDEX " & ref.Prefix & Q(u.Split("|"c)(0)) & " ON " & Q(ref.Name) & " (" & u.Split("|"c)(1) & ")")
        Next
    End Sub

    Private Sub Alter(t As List(Of Tok))
        Dim j = 2
        If t(1).W("INDEX") Then
            While j < t.Count AndAlso Not t(j).W("ON") : j += 1 : End While
            j += 1
            Dim r = ParseRef(t, j)
            Exec("REINDEX " & r.Prefix & Q(r.Name))
            Return
        End If
        If Not t(1).W("TABLE") Then Throw New SqlError(102, "Incorrect syntax near '" & t(1).T & "'.")
        Dim ref = ParseRef(t, j)
        Dim cols = LoadCols(ref)
        If cols Is Nothing Then Throw New SqlError(4902, "Cannot find the object """ & ref.Name & """ because it does not exist or you do not have permissions.")
        Dim find = Function(n As String) cols.Find(Function(c) c.Name.Equals(n, StringComparison.OrdinalIgnoreCase))
        If t(j).W("ADD") Then
            Dim pkName As String = Nothing
            For Each it In SplitTop(t, j + 1, t.Count)
                If it(0).W("CONSTRAINT") AndAlso it.Count > 3 AndAlso it(2).W("DEFAULT") Then
                    Dim forAt = it.FindLastIndex(Function(x) x.W("FOR"))
                    Dim c = find(it(forAt + 1).T)
                    If c Is Nothing Then Throw New SqlError(1752, "Column '" & it(forAt + 1).T & "' in table '" & ref.Name & "' is invalid for creating a default constraint.")
                    If c.DefName IsNot Nothing Then Throw New SqlError(1781, "Column already has a DEFAULT bound to it.")
                    SetDefault(c, it.GetRange(3, forAt - 3), it(1).T)
                ElseIf it(0).W("CONSTRAINT", "PRIMARY", "UNIQUE", "FOREIGN", "CHECK") Then
                    Throw New SqlError(50000, "The SQL Server stand-in adds only columns and default constraints with ALTER TABLE.")
                Else
                    Dim c = ParseColDef(it, Catalog.SplitName(ref.Name)(1), pkName)
                    If find(c.Name) IsNot Nothing Then Throw New SqlError(2705, "Column names in each table must be unique. Column name '" & c.Name & "' in table '" & ref.Name & "' is specified more than once.")
                    If c.NotNull AndAlso c.DefS Is Nothing AndAlso Rows("SELECT 1 FROM " & ref.Prefix & Q(ref.Name) & " LIMIT 1").Count > 0 Then
                        Throw New SqlError(4901, "ALTER TABLE only allows columns to be added that can contain nulls, or have a DEFAULT definition specified, or the column being added is an identity or timestamp column, or alternatively if none of the previous conditions are satisfied the table must be empty to allow addition of this column. Column '" & c.Name & "' cannot be added to non-empty table '" & ref.Name & "' because it does not satisfy these conditions.")
                    End If
                    If Not c.NotNull Then c.Src = "NULL"
                    cols.Add(c)
                End If
            Next
        ElseIf t(j).W("DROP") Then
            j += 1
            Dim constraint = t(j).W("CONSTRAINT"), column = t(j).W("COLUMN"), ifExists = False
            If constraint OrElse column Then j += 1
            If j + 1 < t.Count AndAlso t(j).W("IF") AndAlso t(j + 1).W("EXISTS") Then ifExists = True : j += 2
            For Each it In SplitTop(t, j, t.Count)
                Dim name = it(0).T
                If column Then
                    Dim c = find(name)
                    If c Is Nothing Then
                        If ifExists Then Continue For
                        Throw New SqlError(4924, "ALTER TABLE DROP COLUMN failed because column '" & name & "' does not exist in table '" & ref.Name & "'.")
                    End If
                    cols.Remove(c)
                Else
                    Dim c = cols.Find(Function(x) name.Equals(x.DefName, StringComparison.OrdinalIgnoreCase))
                    If c IsNot Nothing Then
                        c.DefName = Nothing : c.DefT = Nothing : c.DefS = Nothing
                    ElseIf Exec("DELETE FROM " & ref.Prefix & "__tsql_meta WHERE kind = 'PK' AND tbl = @0 AND name = @1", ref.Name, name) = 0 AndAlso Not ifExists Then
                        Throw New SqlError(3728, "'" & name & "' is not a constraint.")
                    End If
                End If
            Next
        ElseIf t(j).W("ALTER") AndAlso j + 2 < t.Count AndAlso t(j + 1).W("COLUMN") Then
            Dim nc = ParseColDef(t.GetRange(j + 2, t.Count - j - 2), ref.Name, Nothing)
            Dim c = find(nc.Name)
            If c Is Nothing Then Throw New SqlError(4924, "ALTER TABLE ALTER COLUMN failed because column '" & nc.Name & "' does not exist in table '" & ref.Name & "'.")
            c.TType = nc.TType : c.NotNull = nc.NotNull
        Else
            Throw New SqlError(102, "Incorrect syntax near '" & t(j).T & "'.")
        End If
        Rebuild(ref, cols)
    End Sub

    Private Sub Drop(t As List(Of Tok))
        Dim j = 2, ifExists = False
        If j + 1 < t.Count AndAlso t(j).W("IF") AndAlso t(j + 1).W("EXISTS") Then ifExists = True : j += 2
        Select Case t(1).U
            Case "TABLE", "VIEW"
                For Each it In SplitTop(t, j, t.Count)
                    Dim k = 0, ref = ParseRef(it, k)
                    If LoadCols(ref) Is Nothing Then
                        If ifExists Then Continue For
                        Throw New SqlError(3701, "Cannot drop the " & t(1).T.ToLowerInvariant() & " '" & ref.Name & "', because it does not exist or you do not have permission.")
                    End If
                    Exec("DROP " & t(1).U & " " & ref.Prefix & Q(ref.Name))
                    Exec("DELETE FROM " & ref.Prefix & "__tsql_meta WHERE tbl = @0", ref.Name)
                Next
            Case "INDEX"
                Dim name = t(j).T, ref As TableRef
                j += 1
                If j < t.Count AndAlso t(j).W("ON") Then
                    j += 1 : ref = ParseRef(t, j)
                Else
                    j = 2 : ref = ParseRef(t, j)
                    Dim parts = NameParts(ref.Name)
                    name = parts.Last() : ref = RefOf(parts.Take(parts.Count - 1).ToList())
                End If
                If Rows("SELECT 1 FROM " & ref.Prefix & "sqlite_master WHERE type = 'index' AND name = @0 COLLATE CI", name).Count = 0 Then
                    If ifExists Then Return
                    Throw New SqlError(3701, "Cannot drop the index '" & ref.Name & "." & name & "', because it does not exist or you do not have permission.")
                End If
                Exec("DROP INDEX " & ref.Prefix & Q(name))
            Case "DATABASE"
                Dim name = t(j).T, file = Catalog.DbFile(name)
                If file Is Nothing Then
                    If ifExists Then Return
                    Throw New SqlError(3701, "Cannot drop the database '" & name & "', because it does not exist or you do not have permission.")
                End If
                If Path.GetFileNameWithoutExtension(file).Equals(Db, StringComparison.OrdinalIgnoreCase) Then Throw New SqlError(3702, "Cannot drop database """ & name & """ because it is currently in use.")
                If Attached.Remove(Path.GetFileNameWithoutExtension(file)) Then Exec("DETACH DATABASE " & Q(Path.GetFileNameWithoutExtension(file)))
                System.IO.File.Delete(file)
            Case Else
                Throw New SqlError(50000, "The SQL Server stand-in does not run DROP " & t(1).U & ".")
        End Select
    End Sub

    ''' <summary>sp_rename of a column ('T.col'), a table or a constraint.</summary>
    Private Sub Rename(objname As String, newname As String, objtype As String)
        Dim parts = NameParts(objname)
        If objtype.Equals("COLUMN", StringComparison.OrdinalIgnoreCase) Then
            Dim ref = RefOf(parts.Take(parts.Count - 1).ToList())
            Dim cols = LoadCols(ref)
            Dim c = If(cols Is Nothing OrElse parts.Count < 2, Nothing, cols.Find(Function(x) x.Name.Equals(parts.Last(), StringComparison.OrdinalIgnoreCase)))
            If c Is Nothing Then Throw New SqlError(15248, "Either the parameter @objname is ambiguous or the claimed @objtype (COLUMN) is wrong.")
            Exec("ALTER TABLE " & ref.Prefix & Q(ref.Name) & " RENAME COLUMN " & Q(c.Name) & " TO " & Q(newname))
            Exec("UPDATE " & ref.Prefix & "__tsql_meta SET col = @0 WHERE tbl = @1 AND col = @2", newname, ref.Name, c.Name)
        Else
            Dim ref = RefOf(parts)
            If LoadCols(ref) IsNot Nothing Then
                Dim newSql = SqliteName(Catalog.SplitName(ref.Name)(0), newname)
                Exec("ALTER TABLE " & ref.Prefix & Q(ref.Name) & " RENAME TO " & Q(newSql))
                Exec("UPDATE " & ref.Prefix & "__tsql_meta SET tbl = @0 WHERE tbl = @1", newSql, ref.Name)
            ElseIf Exec("UPDATE " & ref.Prefix & "__tsql_meta SET name = @0 WHERE kind IN ('D','PK') AND name = @1", newname, parts.Last()) = 0 Then
                Throw New SqlError(15248, "Either the parameter @objname is ambiguous or the claimed @objtype (" & objtype & ") is wrong.")
            End If
        End If
        Out.Message(&HAB, 15477, 10, "Caution: Changing any part of an object name could break scripts and stored procedures.")
    End Sub

    Private Sub ForEachTable(command As String)
        For Each tb In UserTables("")
            If CStr(tb(1)) <> "table" Then Continue For
            Dim sn = Catalog.SplitName(CStr(tb(0)))
            ExecBatch(command.Replace("?", "[" & sn(0) & "].[" & sn(1) & "]"))
        Next
    End Sub

    ''' <summary>The collation rows SqlBulkCopy asks for before it sends rows.</summary>
    Private Sub TableCollations(objname As String)
        Dim cols = LoadCols(RefOf(NameParts(objname)))
        If cols Is Nothing Then Throw New SqlError(208, "Invalid object name '" & objname & "'.")
        Dim data As New List(Of Object())
        For k = 0 To cols.Count - 1
            Dim text = Catalog.IsTextType(cols(k).TType)
            data.Add({k + 1, cols(k).Name, If(text, TdsWriter.Collation, Nothing), If(text, "SQL_Latin1_General_CP1_CI_AS", Nothing)})
        Next
        SendResult(New List(Of String) From {"colid", "name", "tds_collation", "collation_name"},
                   New List(Of ColType) From {New ColType("int"), New ColType("nvarchar", 128), New ColType("varbinary", 5), New ColType("nvarchar", 128)}, data)
    End Sub

    Private BulkRef As TableRef

    Private Sub InsertBulk(t As List(Of Tok))
        Dim j = 2
        BulkRef = ParseRef(t, j)
        If LoadCols(BulkRef) Is Nothing Then Throw New SqlError(208, "Invalid object name '" & BulkRef.Name & "'.")
    End Sub

    ''' <summary>The rows SqlBulkCopy sends after "insert bulk": COLMETADATA then ROW tokens.</summary>
    Function BulkLoad(r As TdsReader) As Byte()
        Out = New TdsWriter : InProc = False
        SyncLock Gate
            Try
                If BulkRef Is Nothing OrElse r.U8() <> &H81 Then Throw New SqlError(4804, "The bulk load did not start with INSERT BULK.")
                Dim n = r.U16(), types As New List(Of TdsType), names As New List(Of String)
                For k = 1 To n
                    r.I32() : r.U16()
                    types.Add(r.TypeInfo(True))
                    names.Add(r.BStr())
                Next
                Dim data As New List(Of Object())
                While Not r.AtEnd
                    Dim tok = r.U8()
                    If tok <> &HD1 AndAlso tok <> &HD2 Then Exit While
                    Dim nulls = If(tok = &HD2, r.Bytes((n + 7) \ 8), Nothing)
                    Dim vals(n - 1) As Object
                    For k = 0 To n - 1
                        vals(k) = If(nulls IsNot Nothing AndAlso ((nulls(k \ 8) >> (k Mod 8)) And 1) = 1, DBNull.Value, r.Value(types(k)))
                    Next
                    data.Add(vals)
                End While
                Dim sql = "INSERT INTO " & BulkRef.Prefix & Q(BulkRef.Name) & " (" & String.Join(", ", names.Select(Function(x) Q(x))) & ") VALUES (" & String.Join(", ", Enumerable.Range(0, n).Select(Function(k) "@" & k)) & ")"
                Exec("BEGIN")
                Try
                    For Each row In data : Exec(sql, row) : Next
                    Exec("COMMIT")
                Catch
                    Exec("ROLLBACK")
                    Throw
                End Try
                Out.Done(&HFD, &H10, 0, data.Count)
            Catch ex As Exception
                Dim e = ErrorOf(ex)
                Out.Message(&HAA, e.Number, 16, e.Message)
                Out.Done(&HFD, 2, 0, 0)
            Finally
                BulkRef = Nothing
            End Try
        End SyncLock
        Return Out.ToArray()
    End Function
End Class
