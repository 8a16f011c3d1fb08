' SqlServerStandIn - a stand-in for Microsoft SQL Server, for FenmeRia's tests and CI.
'
' It listens on 127.0.0.1 at the port given on its command line and speaks as much of the TDS
' protocol (7.4) as Mono's System.Data.SqlClient uses: pre-login without encryption, login7,
' SQL batches, RPC for parameterised commands (sp_executesql) and bulk load for SqlBulkCopy.
' Result sets go back as COLMETADATA/ROW/DONE tokens, errors as ERROR tokens, database changes
' as ENVCHANGE. Each database is one SQLite file in the data directory (through Mono.Data.Sqlite,
' part of Mono; it needs libsqlite3), other databases are ATTACHed for cross-database names, and
' every statement is translated from T-SQL (TSql.vb) and really run there. Any login is accepted.
'
' Usage: mono SqlServerStandIn.exe <port> <datadir> [<database> <file.sql>]...
' Each <database> not in the data directory yet is created and <file.sql> is run in it, batch by
' batch (batches end at lines holding only GO), before the server listens (stubs/Start.sh).
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Module Program
    Public DataDir As String
    ''' <summary>Statements of all connections run one at a time.</summary>
    Public ReadOnly Gate As New Object

    Function Main(args As String()) As Integer
        If args.Length < 2 Then
            Console.Error.WriteLine("usage: SqlServerStandIn.exe <port> <datadir> [<database> <file.sql>]...")
            Return 2
        End If
        DataDir = Path.GetFullPath(args(1))
        Directory.CreateDirectory(DataDir)
        Mono.Data.Sqlite.SqliteFunction.RegisterFunction(GetType(CiCollation))
        Mono.Data.Sqlite.SqliteFunction.RegisterFunction(GetType(LikeFunction))
        Catalog.CreateDatabase("master", True)
        For k = 2 To args.Length - 2 Step 2
            If Catalog.DbFile(args(k)) IsNot Nothing Then Continue For
            Catalog.CreateDatabase(args(k), False)
            Dim ses As New Session
            ses.Open(args(k))
            For Each batch In Text.RegularExpressions.Regex.Split(File.ReadAllText(args(k + 1)), "^\s*GO\s*$", Text.RegularExpressions.RegexOptions.Multiline Or Text.RegularExpressions.RegexOptions.IgnoreCase)
                If batch.Trim() <> "" Then ses.Run(batch, Nothing, False)
            Next
            ses.Close()
        Next
        Dim listener As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        listener.Start()
        Console.WriteLine("SqlServerStandIn listening on 127.0.0.1:" & args(0) & ", data in " & DataDir)
        Do
            Dim client = listener.AcceptTcpClient()
            Dim t As New Thread(Sub() Serve(client)) With {.IsBackground = True}
            t.Start()
        Loop
    End Function

    Private Sub Serve(client As TcpClient)
        Dim ses As Session = Nothing
        Try
            client.NoDelay = True
            Dim io As New TdsIo(client.GetStream())
            Do
                Dim data As Byte() = Nothing
                Dim typ = io.ReadMessage(data)
                If typ < 0 Then Exit Do
                If ses IsNot Nothing AndAlso (io.LastStatus And &H18) <> 0 Then ses.Reset()
                Select Case typ
                    Case &H12 : io.Send(4, PreLoginReply())
                    Case &H10 : ses = Login(data, io)
                    Case &H1
                        Dim r As New TdsReader(data)
                        r.Pos = BitConverter.ToInt32(data, 0)
                        io.Send(4, ses.Run(r.Str((data.Length - r.Pos) \ 2), Nothing, False))
                    Case &H3 : io.Send(4, Rpc(ses, data))
                    Case &H7 : io.Send(4, ses.BulkLoad(New TdsReader(data)))
                    Case &H6
                        Dim w As New TdsWriter
                        w.Done(&HFD, &H20, 0, 0)
                        io.Send(4, w.ToArray())
                End Select
            Loop
        Catch ex As Exception
            If Not TypeOf ex Is IOException Then Console.Error.WriteLine(ex.ToString())
        Finally
            If ses IsNot Nothing Then ses.Close()
            client.Close()
        End Try
    End Sub

    Private Function PreLoginReply() As Byte()
        ' VERSION, ENCRYPTION = not supported, INSTOPT, THREADID, MARS = off
        Dim opts As New List(Of KeyValuePair(Of Integer, Byte()))
        opts.Add(New KeyValuePair(Of Integer, Byte())(0, New Byte() {15, 0, 7, &HD0, 0, 0}))
        opts.Add(New KeyValuePair(Of Integer, Byte())(1, New Byte() {2}))
        opts.Add(New KeyValuePair(Of Integer, Byte())(2, New Byte() {0}))
        opts.Add(New KeyValuePair(Of Integer, Byte())(3, New Byte() {}))
        opts.Add(New KeyValuePair(Of Integer, Byte())(4, New Byte() {0}))
        Dim head As New List(Of Byte), body As New List(Of Byte), off = opts.Count * 5 + 1
        For Each o In opts
            head.Add(CByte(o.Key)) : head.Add(CByte((off + body.Count) >> 8)) : head.Add(CByte((off + body.Count) And 255))
            head.Add(CByte(o.Value.Length >> 8)) : head.Add(CByte(o.Value.Length And 255))
            body.AddRange(o.Value)
        Next
        head.Add(&HFF)
        head.AddRange(body)
        Return head.ToArray()
    End Function

    Private Function Login(data As Byte(), io As TdsIo) As Session
        Dim ver = BitConverter.ToUInt32(data, 4)
        If (ver >> 24) <> &H74 AndAlso (ver >> 24) <> &H73 AndAlso (ver >> 24) <> &H72 Then ver = &H74000004UI
        Dim size = BitConverter.ToInt32(data, 8)
        Dim field = Function(at As Integer) Encoding.Unicode.GetString(data, BitConverter.ToUInt16(data, at), BitConverter.ToUInt16(data, at + 2) * 2)
        Dim user = field(40), db = field(68)
        If db = "" Then db = "master"
        Dim w As New TdsWriter
        Dim ses As New Session
        Try
            SyncLock Gate
                ses.Open(db)
            End SyncLock
        Catch ex As SqlError
            w.Message(&HAA, 4060, 11, "Cannot open database """ & db & """ requested by the login. The login failed.")
            w.Message(&HAA, 18456, 14, "Login failed for user '" & user & "'.")
            w.Done(&HFD, 2, 0, 0)
            io.Send(4, w.ToArray())
            Return Nothing
        End Try
        ses.LoginDb = ses.Db
        w.EnvChange(1, ses.Db, "master")
        w.EnvCollation()
        w.LoginAck(ver)
        If size >= 512 AndAlso size <= 32767 Then
            w.EnvChange(4, size.ToString(), "4096")
        Else
            size = 4096
        End If
        w.Done(&HFD, 0, 0, 0)
        io.Send(4, w.ToArray())
        io.PacketSize = size
        Return ses
    End Function

    ''' <summary>An RPC request: sp_executesql, or a stored procedure called by name.</summary>
    Private Function Rpc(ses As Session, data As Byte()) As Byte()
        Dim r As New TdsReader(data, BitConverter.ToInt32(data, 0))
        Dim nameLen = r.U16(), proc As String
        If nameLen = &HFFFF Then
            Dim id = r.U16()
            proc = If(id = 10, "sp_executesql", "#" & id)
        Else
            proc = r.Str(nameLen)
        End If
        r.U16()
        Dim values As New List(Of KeyValuePair(Of String, Object))
        While Not r.AtEnd AndAlso r.D(r.Pos) <> &H80 AndAlso r.D(r.Pos) <> &HFF
            Dim name = r.BStr()
            r.U8()
            Dim t = r.TypeInfo(False)
            values.Add(New KeyValuePair(Of String, Object)(name, r.Value(t)))
        End While
        If proc.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase) AndAlso values.Count > 0 Then
            Dim prms As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
            For k = 2 To values.Count - 1
                prms(If(values(k).Key.StartsWith("@"), values(k).Key, "@" & values(k).Key)) = values(k).Value
            Next
            Return ses.Run(CStr(values(0).Value), prms, True)
        End If
        ' A procedure called by name runs as EXEC with its arguments as literals of variables.
        Dim vars As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        Dim text As New StringBuilder("EXEC " & proc)
        For k = 0 To values.Count - 1
            vars("@__p" & k) = values(k).Value
            text.Append(If(k = 0, " ", ", ")).Append(If(values(k).Key <> "", values(k).Key & " = ", "")).Append("@__p" & k)
        Next
        Return ses.Run(text.ToString(), vars, True)
    End Function
End Module
