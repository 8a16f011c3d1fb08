' TDS wire format of the SQL Server stand-in (see Program.vb): packets, the tokens it sends
' (LOGINACK, ENVCHANGE, COLMETADATA, ROW, DONE, ERROR/INFO) and the typed values it reads from
' RPC parameters and bulk-load rows.
Imports System.Globalization

''' <summary>Reads and writes whole TDS messages (one or more packets) on a stream.</summary>
Friend Class TdsIo
    Private ReadOnly _s As Stream
    Public PacketSize As Integer = 4096
    Public LastStatus As Integer

    Sub New(s As Stream)
        _s = s
    End Sub

    Private Function ReadExact(n As Integer) As Byte()
        Dim b(n - 1) As Byte, got = 0
        While got < n
            Dim k = _s.Read(b, got, n - got)
            If k <= 0 Then Return Nothing
            got += k
        End While
        Return b
    End Function

    ''' <summary>Returns the message type, or -1 when the client has gone.</summary>
    Function ReadMessage(ByRef data As Byte()) As Integer
        Dim ms As New MemoryStream, typ = -1, first = True
        Do
            Dim h = ReadExact(8)
            If h Is Nothing Then Return -1
            typ = h(0)
            If first Then LastStatus = h(1) : first = False
            Dim body = ReadExact(((CInt(h(2)) << 8) Or h(3)) - 8)
            If body Is Nothing Then Return -1
            ms.Write(body, 0, body.Length)
            If (h(1) And 1) = 1 Then Exit Do
        Loop
        data = ms.ToArray()
        Return typ
    End Function

    Sub Send(typ As Integer, payload As Byte())
        Dim max = PacketSize - 8, pos = 0, id = 1
        Do
            Dim n = Math.Min(max, payload.Length - pos), last = (pos + n >= payload.Length)
            Dim h As Byte() = {CByte(typ), CByte(If(last, 1, 0)), CByte((n + 8) >> 8), CByte((n + 8) And 255), 0, 0, CByte(id And 255), 0}
            _s.Write(h, 0, 8)
            _s.Write(payload, pos, n)
            pos += n : id += 1
            If last Then Exit Do
        Loop
        _s.Flush()
    End Sub
End Class

''' <summary>The type of a result column as it is described in COLMETADATA.</summary>
Friend Class ColType
    Public Kind As String          ' int bigint smallint tinyint bit float real decimal datetime date guid nvarchar varbinary
    Public Len As Integer = -1     ' nvarchar characters / varbinary bytes, -1 = max
    Public Prec As Integer = 18, Scale As Integer = 0

    Sub New(kind As String, Optional len As Integer = -1)
        Me.Kind = kind : Me.Len = len
    End Sub

    ''' <summary>Maps a declared T-SQL/SQLite type ("nvarchar(50)", "decimal(18,2)", "INTEGER") to a column type.</summary>
    Shared Function Parse(decl As String) As ColType
        If String.IsNullOrWhiteSpace(decl) Then Return Nothing
        Dim d = decl.ToLowerInvariant().Replace("[", "").Replace("]", "").Replace(" ", "")
        Dim args As String() = {}
        Dim p = d.IndexOf("("c)
        If p > 0 Then args = d.Substring(p + 1).TrimEnd(")"c).Split(","c) : d = d.Substring(0, p)
        Dim n = If(args.Length > 0 AndAlso args(0) <> "max", CInt(Val(args(0))), -1)
        Select Case d
            Case "int", "integer", "mediumint" : Return New ColType("int")
            Case "bigint" : Return New ColType("bigint")
            Case "smallint" : Return New ColType("smallint")
            Case "tinyint" : Return New ColType("tinyint")
            Case "bit", "boolean" : Return New ColType("bit")
            Case "float", "double" : Return New ColType("float")
            Case "real" : Return New ColType("real")
            Case "decimal", "numeric"
                Return New ColType("decimal") With {.Prec = If(args.Length > 0, CInt(Val(args(0))), 18), .Scale = If(args.Length > 1, CInt(Val(args(1))), 0)}
            Case "money" : Return New ColType("decimal") With {.Prec = 19, .Scale = 4}
            Case "smallmoney" : Return New ColType("decimal") With {.Prec = 10, .Scale = 4}
            Case "datetime", "smalldatetime", "datetime2", "timestamp" : Return New ColType("datetime")
            Case "date" : Return New ColType("date")
            Case "uniqueidentifier", "guid" : Return New ColType("guid")
            Case "nvarchar", "varchar", "nchar", "char" : Return New ColType("nvarchar", If(n <= 0 OrElse n > 4000, If(args.Length = 0, 4000, -1), n))
            Case "ntext", "text", "xml", "clob" : Return New ColType("nvarchar", -1)
            Case "sysname" : Return New ColType("nvarchar", 128)
            Case "varbinary", "binary", "image", "blob" : Return New ColType("varbinary", If(n <= 0 OrElse n > 8000, -1, n))
        End Select
        Return Nothing
    End Function

    ''' <summary>Converts a value read from SQLite to what this column sends; throws when it does not fit.</summary>
    Function Convert(v As Object) As Object
        If v Is Nothing OrElse TypeOf v Is DBNull Then Return Nothing
        Dim inv = CultureInfo.InvariantCulture
        Select Case Kind
            Case "int", "bigint", "smallint", "tinyint"
                Dim l As Long
                If TypeOf v Is Boolean Then
                    l = If(CBool(v), 1, 0)
                ElseIf TypeOf v Is String Then
                    l = Long.Parse(CStr(v).Trim(), inv)
                ElseIf TypeOf v Is Double OrElse TypeOf v Is Single OrElse TypeOf v Is Decimal Then
                    Dim d = System.Convert.ToDecimal(v)
                    If d <> Decimal.Truncate(d) Then Throw New InvalidCastException()
                    l = CLng(d)
                Else
                    l = System.Convert.ToInt64(v, inv)
                End If
                If Kind = "int" AndAlso (l > Integer.MaxValue OrElse l < Integer.MinValue) Then Throw New OverflowException()
                If Kind = "smallint" AndAlso (l > Short.MaxValue OrElse l < Short.MinValue) Then Throw New OverflowException()
                If Kind = "tinyint" AndAlso (l > 255 OrElse l < 0) Then Throw New OverflowException()
                Return l
            Case "bit"
                If TypeOf v Is Boolean Then Return v
                If TypeOf v Is String Then
                    Dim s = CStr(v).Trim().ToLowerInvariant()
                    If s = "true" Then Return True
                    If s = "false" Then Return False
                End If
                Return System.Convert.ToDouble(v, inv) <> 0
            Case "float", "real" : Return System.Convert.ToDouble(v, inv)
            Case "decimal" : Return Math.Round(System.Convert.ToDecimal(v, inv), Scale)
            Case "datetime", "date"
                If TypeOf v Is DateTime Then Return v
                Dim s = System.Convert.ToString(v, inv).Trim()
                If s = "" Then Return New DateTime(1900, 1, 1)
                Return DateTime.Parse(s, inv, DateTimeStyles.AllowWhiteSpaces)
            Case "guid"
                If TypeOf v Is Guid Then Return v
                If TypeOf v Is Byte() Then Return New Guid(CType(v, Byte()))
                Return Guid.Parse(CStr(v))
            Case "varbinary"
                If TypeOf v Is Byte() Then Return v
                Return Encoding.UTF8.GetBytes(System.Convert.ToString(v, inv))
            Case Else
                Dim s As String
                If TypeOf v Is DateTime Then
                    s = CDate(v).ToString("yyyy-MM-dd HH:mm:ss.fff", inv)
                ElseIf TypeOf v Is Boolean Then
                    s = If(CBool(v), "1", "0")
                ElseIf TypeOf v Is Guid Then
                    s = v.ToString().ToUpperInvariant()
                ElseIf TypeOf v Is Byte() Then
                    s = Encoding.UTF8.GetString(CType(v, Byte()))
                Else
                    s = System.Convert.ToString(v, inv)
                End If
                If Len > 0 AndAlso s.Length > Len Then Throw New OverflowException()
                Return s
        End Select
    End Function

    ''' <summary>The type a column gets from a value when nothing is declared.</summary>
    Shared Function OfValue(v As Object) As ColType
        If TypeOf v Is Boolean Then Return New ColType("bit")
        If TypeOf v Is Integer OrElse TypeOf v Is Short OrElse TypeOf v Is Byte Then Return New ColType("int")
        If TypeOf v Is Long Then Return New ColType(If(CLng(v) > Integer.MaxValue OrElse CLng(v) < Integer.MinValue, "bigint", "int"))
        If TypeOf v Is Double OrElse TypeOf v Is Single Then Return New ColType("float")
        If TypeOf v Is Decimal Then Return New ColType("decimal") With {.Prec = 38, .Scale = 6}
        If TypeOf v Is DateTime Then Return New ColType("datetime")
        If TypeOf v Is Guid Then Return New ColType("guid")
        If TypeOf v Is Byte() Then Return New ColType("varbinary", -1)
        Return New ColType("nvarchar", If(CStr(v).Length > 4000, -1, 4000))
    End Function
End Class

''' <summary>Builds the token stream of one reply.</summary>
Friend Class TdsWriter
    Public ReadOnly Ms As New MemoryStream
    Private ReadOnly W As New BinaryWriter(Ms)
    Public Shared ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}   ' SQL_Latin1_General_CP1_CI_AS

    Sub B(v As Integer)
        W.Write(CByte(v And 255))
    End Sub
    Sub U16(v As Integer)
        W.Write(CUShort(v And &HFFFF))
    End Sub
    Sub I32(v As Integer)
        W.Write(v)
    End Sub
    Sub Raw(b As Byte())
        W.Write(b)
    End Sub
    Sub BStr(s As String)
        B(s.Length) : W.Write(Encoding.Unicode.GetBytes(s))
    End Sub
    Sub UsStr(s As String)
        U16(s.Length) : W.Write(Encoding.Unicode.GetBytes(s))
    End Sub

    Sub Done(token As Integer, status As Integer, curCmd As Integer, count As Long)
        B(token) : U16(status) : U16(curCmd) : W.Write(count)
    End Sub

    Sub EnvChange(typ As Integer, newValue As String, oldValue As String)
        B(&HE3) : U16(3 + 2 * (newValue.Length + oldValue.Length)) : B(typ) : BStr(newValue) : BStr(oldValue)
    End Sub

    Sub EnvCollation()
        B(&HE3) : U16(3 + Collation.Length) : B(7) : B(Collation.Length) : Raw(Collation) : B(0)
    End Sub

    ''' <summary>ERROR (&amp;HAA) or INFO (&amp;HAB) token.</summary>
    Sub Message(token As Integer, number As Integer, cls As Integer, msg As String)
        Const srv = "SqlServerStandIn"
        If msg.Length > 4000 Then msg = msg.Substring(0, 4000)
        B(token) : U16(4 + 1 + 1 + 2 + msg.Length * 2 + 1 + srv.Length * 2 + 1 + 4)
        I32(number) : B(1) : B(cls) : UsStr(msg) : BStr(srv) : BStr("") : I32(1)
    End Sub

    Sub LoginAck(tdsVersion As UInteger)
        Const prog = "Microsoft SQL Server"
        B(&HAD) : U16(1 + 4 + 1 + prog.Length * 2 + 4) : B(1)
        B(CInt(tdsVersion >> 24)) : B(CInt((tdsVersion >> 16) And 255)) : B(CInt((tdsVersion >> 8) And 255)) : B(CInt(tdsVersion And 255))
        BStr(prog) : B(15) : B(0) : B(&H7) : B(&HD0)
    End Sub

    Sub ColMetadata(names As List(Of String), types As List(Of ColType))
        B(&H81) : U16(names.Count)
        For i = 0 To names.Count - 1
            Dim t = types(i)
            I32(0) : U16(1)
            Select Case t.Kind
                Case "int" : B(&H26) : B(4)
                Case "bigint" : B(&H26) : B(8)
                Case "smallint" : B(&H26) : B(2)
                Case "tinyint" : B(&H26) : B(1)
                Case "bit" : B(&H68) : B(1)
                Case "float" : B(&H6D) : B(8)
                Case "real" : B(&H6D) : B(4)
                Case "decimal" : B(&H6A) : B(17) : B(t.Prec) : B(t.Scale)
                Case "datetime" : B(&H6F) : B(8)
                Case "date" : B(&H28)
                Case "guid" : B(&H24) : B(16)
                Case "varbinary" : B(&HA5) : U16(If(t.Len < 0, &HFFFF, t.Len))
                Case Else : B(&HE7) : U16(If(t.Len < 0, &HFFFF, t.Len * 2)) : Raw(Collation)
            End Select
            BStr(names(i))
        Next
    End Sub

    ''' <summary>ROW token; values are already converted by ColType.Convert.</summary>
    Sub Row(types As List(Of ColType), vals As Object())
        B(&HD1)
        For i = 0 To types.Count - 1
            Dim t = types(i), v = vals(i)
            Select Case t.Kind
                Case "int", "bigint", "smallint", "tinyint"
                    If v Is Nothing Then
                        B(0)
                    Else
                        Dim l = CLng(v)
                        Select Case t.Kind
                            Case "int" : B(4) : I32(CInt(l))
                            Case "bigint" : B(8) : W.Write(l)
                            Case "smallint" : B(2) : W.Write(CShort(l))
                            Case Else : B(1) : B(CInt(l))
                        End Select
                    End If
                Case "bit" : If v Is Nothing Then B(0) Else B(1) : B(If(CBool(v), 1, 0))
                Case "float" : If v Is Nothing Then B(0) Else B(8) : W.Write(CDbl(v))
                Case "real" : If v Is Nothing Then B(0) Else B(4) : W.Write(CSng(v))
                Case "decimal"
                    If v Is Nothing Then
                        B(0)
                    Else
                        Dim d = CDec(v)
                        Dim m = Decimal.Truncate(Math.Abs(d) * CDec(Math.Pow(10, t.Scale)))
                        Dim bits = Decimal.GetBits(m)
                        B(17) : B(If(d < 0, 0, 1)) : I32(bits(0)) : I32(bits(1)) : I32(bits(2)) : I32(0)
                    End If
                Case "datetime"
                    If v Is Nothing Then
                        B(0)
                    Else
                        Dim d = CDate(v), baseDay As New DateTime(1900, 1, 1)
                        Dim ticks = CLng(Math.Round(d.TimeOfDay.TotalMilliseconds * 0.3))
                        B(8) : I32(CInt((d.Date - baseDay).TotalDays)) : I32(CInt(Math.Min(ticks, 25919999)))
                    End If
                Case "date"
                    If v Is Nothing Then
                        B(0)
                    Else
                        Dim days = CInt((CDate(v).Date - DateTime.MinValue).TotalDays)
                        B(3) : B(days) : B(days >> 8) : B(days >> 16)
                    End If
                Case "guid" : If v Is Nothing Then B(0) Else B(16) : Raw(CType(v, Guid).ToByteArray())
                Case Else
                    Dim data As Byte() = Nothing
                    If v IsNot Nothing Then data = If(t.Kind = "varbinary", CType(v, Byte()), Encoding.Unicode.GetBytes(CStr(v)))
                    If t.Len >= 0 Then
                        If data Is Nothing Then U16(&HFFFF) Else U16(data.Length) : Raw(data)
                    ElseIf data Is Nothing Then
                        W.Write(ULong.MaxValue)
                    Else
                        W.Write(CULng(data.Length))
                        If data.Length > 0 Then I32(data.Length) : Raw(data)
                        I32(0)
                    End If
            End Select
        Next
    End Sub

    Function ToArray() As Byte()
        W.Flush()
        Return Ms.ToArray()
    End Function
End Class

''' <summary>The TYPE_INFO the client sends for an RPC parameter or a bulk-load column.</summary>
Friend Class TdsType
    Public Code As Integer, MaxLen As Integer, Prec As Integer, Scale As Integer
End Class

''' <summary>Reads the client's messages: strings, TYPE_INFO and typed values.</summary>
Friend Class TdsReader
    Public ReadOnly D As Byte()
    Public Pos As Integer

    Sub New(data As Byte(), Optional pos As Integer = 0)
        D = data : Me.Pos = pos
    End Sub

    ReadOnly Property AtEnd As Boolean
        Get
            Return Pos >= D.Length
        End Get
    End Property
    Function U8() As Integer
        Pos += 1 : Return D(Pos - 1)
    End Function
    Function U16() As Integer
        Pos += 2 : Return BitConverter.ToUInt16(D, Pos - 2)
    End Function
    Function I32() As Integer
        Pos += 4 : Return BitConverter.ToInt32(D, Pos - 4)
    End Function
    Function Bytes(n As Integer) As Byte()
        Dim b(n - 1) As Byte
        Array.Copy(D, Pos, b, 0, n) : Pos += n
        Return b
    End Function
    Function Str(chars As Integer) As String
        Pos += chars * 2 : Return Encoding.Unicode.GetString(D, Pos - chars * 2, chars * 2)
    End Function
    Function BStr() As String
        Return Str(U8())
    End Function

    Function TypeInfo(inColMetadata As Boolean) As TdsType
        Dim t As New TdsType With {.Code = U8()}
        Select Case t.Code
            Case &H30, &H32, &H34, &H38, &H7F, &H3B, &H3E, &H3D, &H3A, &H3C, &H7A, &H1F
            Case &H26, &H68, &H6D, &H6E, &H6F, &H24 : t.MaxLen = U8()
            Case &H6A, &H6C : t.MaxLen = U8() : t.Prec = U8() : t.Scale = U8()
            Case &H28
            Case &H29, &H2A, &H2B : t.Scale = U8()
            Case &HE7, &HEF, &HA7, &HAF : t.MaxLen = U16() : Pos += 5
            Case &HA5, &HAD : t.MaxLen = U16()
            Case &H63, &H23, &H22
                t.MaxLen = I32()
                If t.Code <> &H22 Then Pos += 5
                If inColMetadata Then
                    For p = 1 To U8() : Str(U16()) : Next
                End If
            Case Else : Throw New SqlError(8009, "The stand-in does not read TDS type 0x" & t.Code.ToString("X2") & ".")
        End Select
        Return t
    End Function

    Private Function Plp() As Byte()
        Dim total = BitConverter.ToUInt64(D, Pos) : Pos += 8
        If total = ULong.MaxValue Then Return Nothing
        Dim ms As New MemoryStream
        Do
            Dim n = I32()
            If n = 0 Then Exit Do
            ms.Write(D, Pos, n) : Pos += n
        Loop
        Return ms.ToArray()
    End Function

    Private Shared Function Num(b As Byte(), n As Integer, signed As Boolean) As Long
        Select Case n
            Case 1 : Return b(0)
            Case 2 : Return BitConverter.ToInt16(b, 0)
            Case 4 : Return BitConverter.ToInt32(b, 0)
            Case Else : Return BitConverter.ToInt64(b, 0)
        End Select
    End Function

    ''' <summary>Reads one value of the given type; DBNull for NULL.</summary>
    Function Value(t As TdsType) As Object
        Dim n As Integer
        Select Case t.Code
            Case &H30 : n = 1
            Case &H32 : n = 1
            Case &H34 : n = 2
            Case &H38, &H3B, &H3A, &H7A : n = 4
            Case &H7F, &H3E, &H3D, &H3C : n = 8
            Case &H1F : Return DBNull.Value
            Case &HE7, &HEF, &HA7, &HAF, &HA5, &HAD
                Dim data As Byte()
                If t.MaxLen = &HFFFF Then
                    data = Plp()
                Else
                    n = U16()
                    data = If(n = &HFFFF, Nothing, Bytes(n))
                End If
                If data Is Nothing Then Return DBNull.Value
                If t.Code = &HA5 OrElse t.Code = &HAD Then Return data
                If t.Code = &HE7 OrElse t.Code = &HEF Then Return Encoding.Unicode.GetString(data)
                Return Encoding.GetEncoding(1252).GetString(data)
            Case &H63, &H23, &H22
                Dim ptr = U8()
                If ptr = 0 Then Return DBNull.Value
                Pos += ptr + 8
                Dim data = Bytes(I32())
                If t.Code = &H22 Then Return data
                Return If(t.Code = &H63, Encoding.Unicode.GetString(data), Encoding.GetEncoding(1252).GetString(data))
            Case Else
                n = U8()
                If n = 0 Then Return DBNull.Value
        End Select
        Dim b = Bytes(n)
        Select Case t.Code
            Case &H30, &H34, &H38, &H7F, &H26 : Return Num(b, n, True)
            Case &H32, &H68 : Return b(0) <> 0
            Case &H3B, &H3E, &H6D : Return If(n = 4, CDbl(BitConverter.ToSingle(b, 0)), BitConverter.ToDouble(b, 0))
            Case &H3C, &H7A, &H6E
                If n = 4 Then Return BitConverter.ToInt32(b, 0) / 10000D
                Return ((CLng(BitConverter.ToInt32(b, 0)) << 32) Or BitConverter.ToUInt32(b, 4)) / 10000D
            Case &H3D, &H3A, &H6F
                If n = 4 Then Return New DateTime(1900, 1, 1).AddDays(BitConverter.ToUInt16(b, 0)).AddMinutes(BitConverter.ToUInt16(b, 2))
                Return New DateTime(1900, 1, 1).AddDays(BitConverter.ToInt32(b, 0)).AddMilliseconds(Math.Round(BitConverter.ToUInt32(b, 4) / 0.3))
            Case &H24 : Return New Guid(b)
            Case &H6A, &H6C
                Dim parts(3) As Integer
                For k = 0 To Math.Min(3, (n - 1) \ 4 - 1) : parts(k) = BitConverter.ToInt32(b, 1 + k * 4) : Next
                Return New Decimal(parts(0), parts(1), parts(2), b(0) = 0, CByte(t.Scale))
            Case &H28 : Return DateTime.MinValue.AddDays(b(0) Or (CInt(b(1)) << 8) Or (CInt(b(2)) << 16))
            Case &H29, &H2A, &H2B
                Dim tl = If(t.Scale <= 2, 3, If(t.Scale <= 4, 4, 5)), units As Long = 0
                For k = tl - 1 To 0 Step -1 : units = (units << 8) Or b(k) : Next
                Dim tod = TimeSpan.FromTicks(units * CLng(Math.Pow(10, 7 - t.Scale)))
                If t.Code = &H29 Then Return tod.ToString()
                Dim days = b(tl) Or (CInt(b(tl + 1)) << 8) Or (CInt(b(tl + 2)) << 16)
                Return DateTime.MinValue.AddDays(days).Add(tod)
        End Select
        Throw New SqlError(8009, "The stand-in does not read TDS type 0x" & t.Code.ToString("X2") & ".")
    End Function
End Class
