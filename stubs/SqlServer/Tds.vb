' Stand-in for SQL Server (not the real product): the TDS 7.4 protocol side, without TLS.
Imports System.Net.Sockets

Public Class SqlError
    Inherits Exception
    Public Number As Integer, State As Integer, Severity As Integer
    Public Sub New(number As Integer, message As String, Optional severity As Integer = 16, Optional state As Integer = 1)
        MyBase.New(message)
        Me.Number = number : Me.Severity = severity : Me.State = state
    End Sub
End Class

Public Class RpcParam
    Public Name As String, Type As SqlType, Value As Object, IsOutput As Boolean, IsDefault As Boolean
End Class

''' <summary>Builds a response: a list of TDS tokens, sent as packets of the negotiated size.</summary>
Public Class TdsWriter
    Public ReadOnly Buf As New MemoryStream
    Private ReadOnly W As New BinaryWriter(Buf, Encoding.Unicode)
    Public Shared ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}

    Public Sub B(v As Integer)
        W.Write(CByte(v And &HFF))
    End Sub
    Public Sub U16(v As Integer)
        W.Write(CUShort(v And &HFFFF))
    End Sub
    Public Sub I32(v As Integer)
        W.Write(v)
    End Sub
    Public Sub I64(v As Long)
        W.Write(v)
    End Sub
    Public Sub Bytes(b As Byte())
        W.Write(b)
    End Sub
    Public Sub BVarChar(s As String)
        s = If(s, "") : B(s.Length) : W.Write(Encoding.Unicode.GetBytes(s))
    End Sub
    Public Sub UsVarChar(s As String)
        s = If(s, "") : U16(s.Length) : W.Write(Encoding.Unicode.GetBytes(s))
    End Sub

    Private Function Token(tok As Integer, body As Action(Of TdsWriter)) As TdsWriter
        Dim inner As New TdsWriter
        body(inner)
        B(tok) : U16(CInt(inner.Buf.Length)) : W.Write(inner.Buf.ToArray())
        Return Me
    End Function

    Public Sub EnvChange(type As Integer, newV As String, oldV As String)
        Token(&HE3, Sub(t)
                        t.B(type) : t.BVarChar(newV) : t.BVarChar(oldV)
                    End Sub)
    End Sub
    Public Sub EnvChangeBytes(type As Integer, newV As Byte(), oldV As Byte())
        Token(&HE3, Sub(t)
                        t.B(type) : t.B(newV.Length) : t.Bytes(newV) : t.B(oldV.Length) : t.Bytes(oldV)
                    End Sub)
    End Sub
    Public Sub LoginAck()
        Token(&HAD, Sub(t)
                        ' The acknowledgement always names TDS 7.4, whatever version the client
                        ' asked for. SQL Server answers an older client with the lower version it
                        ' supports.
                        t.B(1) : t.Bytes({&H74, 0, 0, 4}) : t.BVarChar("Microsoft SQL Server") : t.Bytes({15, 0, 7, &HD0})
                    End Sub)
    End Sub
    Public Sub ErrorToken(e As SqlError, Optional info As Boolean = False, Optional proc As String = "")
        Token(If(info, &HAB, &HAA), Sub(t)
                                          t.I32(e.Number) : t.B(e.State) : t.B(e.Severity) : t.UsVarChar(e.Message)
                                          ' The server name in every error and message is fixed,
                                          ' and the line number is always 1. SQL Server reports
                                          ' its own name and the batch line that raised the
                                          ' message.
                                          t.BVarChar("STANDIN") : t.BVarChar(proc) : t.I32(1)
                                      End Sub)
    End Sub
    Public Const DoneMore = 1, DoneError = 2, DoneCount = &H10
    Public Sub Done(tok As Integer, status As Integer, count As Long, Optional curCmd As Integer = &HC1)
        B(tok) : U16(status) : U16(curCmd) : I64(count)
    End Sub
    Public Sub ReturnStatus(v As Integer)
        B(&H79) : I32(v)
    End Sub

    Public Sub ColMetadata(cols As List(Of ColumnInfo))
        B(&H81) : U16(cols.Count)
        For Each c In cols
            I32(0) : U16(1 Or &H8 Or If(c.Identity, &H10, 0)) : TypeInfo(c.Type) : BVarChar(c.Name)
        Next
    End Sub

    ' TABNAME (one two-part table name) and COLINFO tokens of browse mode; columns without a base
    ' column are expressions.
    Public Sub BrowseInfo(table As String, cols As List(Of ColumnInfo))
        Dim t As New TdsWriter
        t.B(2) : t.U16(3) : t.Bytes(Text.Encoding.Unicode.GetBytes("dbo")) : t.U16(table.Length) : t.Bytes(Text.Encoding.Unicode.GetBytes(table))
        B(&HA4) : U16(CInt(t.Buf.Length)) : Bytes(t.Buf.ToArray())
        Dim ci As New TdsWriter
        For i = 0 To cols.Count - 1
            ci.B(i + 1) : ci.B(If(cols(i).BaseColumn Is Nothing, 0, 1))
            ci.B(If(cols(i).BaseColumn Is Nothing, &H4, If(cols(i).IsKey, &H8, 0)))
        Next
        B(&HA5) : U16(CInt(ci.Buf.Length)) : Bytes(ci.Buf.ToArray())
    End Sub

    Public Sub ReturnValue(ordinal As Integer, name As String, type As SqlType, value As Object)
        B(&HAC) : U16(ordinal) : BVarChar(name) : B(1) : I32(0) : U16(1) : TypeInfo(type) : WriteValue(type, value)
    End Sub

    Public Sub TypeInfo(t As SqlType)
        Select Case t.Wire
            Case "int" : B(&H26) : B(t.Size)
            Case "bit" : B(&H68) : B(1)
            Case "decimal" : B(&H6A) : B(17) : B(t.Precision) : B(t.Scale)
            Case "float" : B(&H6D) : B(t.Size)
            Case "money" : B(&H6E) : B(8)
            Case "datetime" : B(&H6F) : B(8)
            Case "time" : B(&H29) : B(7)
            Case "guid" : B(&H24) : B(16)
            Case "binary" : B(&HA5) : U16(If(t.Length < 0 OrElse t.Length > 8000, &HFFFF, t.Length))
            Case Else ' nvarchar
                B(&HE7) : U16(If(t.Length < 0 OrElse t.Length > 4000, &HFFFF, t.Length * 2)) : Bytes(Collation)
        End Select
    End Sub

    Public Sub Row(cols As List(Of ColumnInfo), values As Object())
        Dim t As New TdsWriter
        t.B(&HD1)
        For i = 0 To cols.Count - 1
            t.WriteValue(cols(i).Type, values(i))
        Next
        Bytes(t.Buf.ToArray())
    End Sub

    Public Sub WriteValue(t As SqlType, raw As Object)
        Dim v = Conv.ToClr(raw, t)
        Dim isNull = v Is Nothing
        Select Case t.Wire
            Case "int"
                If isNull Then B(0) : Return
                B(t.Size)
                Select Case t.Size
                    Case 1 : B(CInt(v))
                    Case 2 : W.Write(CShort(v))
                    Case 4 : W.Write(CInt(v))
                    Case Else : W.Write(CLng(v))
                End Select
            Case "bit"
                If isNull Then B(0) Else B(1) : B(If(CBool(v), 1, 0))
            Case "decimal"
                If isNull Then B(0) : Return
                Dim d = Decimal.Round(CDec(v), Math.Min(t.Scale, 28), MidpointRounding.AwayFromZero)
                Dim unscaled = Numerics.BigInteger.Abs(New Numerics.BigInteger(d * CDec(Math.Pow(10, Math.Min(t.Scale, 28)))))
                Dim mag = unscaled.ToByteArray()
                ' Every decimal is sent with the 17-byte length, matching TypeInfo. SQL Server
                ' chooses 5, 9, 13 or 17 bytes from the precision.
                B(17) : B(If(d < 0, 0, 1))
                Dim sixteen(15) As Byte
                Array.Copy(mag, sixteen, Math.Min(16, mag.Length))
                Bytes(sixteen)
            Case "float"
                If isNull Then B(0) : Return
                B(t.Size)
                If t.Size = 4 Then W.Write(CSng(v)) Else W.Write(CDbl(v))
            Case "money"
                If isNull Then B(0) : Return
                Dim m = CLng(Decimal.Round(CDec(v) * 10000D))
                B(8) : W.Write(CInt(m >> 32)) : W.Write(CUInt(m And &HFFFFFFFFL))
            Case "datetime"
                If isNull Then B(0) : Return
                Dim d = CDate(v)
                ' Values before 1753 are raised to 1 January 1753 here. SQL Server instead fails
                ' with an out-of-range conversion error for datetime.
                If d < New DateTime(1753, 1, 1) Then d = New DateTime(1753, 1, 1)
                Dim days = CInt((d.Date - New DateTime(1900, 1, 1)).TotalDays)
                Dim ticks = CUInt(Math.Round(d.TimeOfDay.TotalMilliseconds * 0.3))
                B(8) : W.Write(days) : W.Write(ticks)
            Case "time"
                If isNull Then B(0) : Return
                Dim ts = CType(v, TimeSpan).Ticks
                B(5)
                For k = 0 To 4 : B(CInt((ts >> (8 * k)) And &HFF)) : Next
            Case "guid"
                If isNull Then B(0) Else B(16) : Bytes(CType(v, Guid).ToByteArray())
            Case "binary"
                Dim data = If(isNull, Nothing, CType(v, Byte()))
                If t.Length < 0 OrElse t.Length > 8000 Then Plp(data) Else If isNull Then U16(&HFFFF) Else U16(data.Length) : Bytes(data)
            Case Else
                Dim data = If(isNull, Nothing, Encoding.Unicode.GetBytes(CStr(v)))
                If t.Length < 0 OrElse t.Length > 4000 Then Plp(data) Else If isNull Then U16(&HFFFF) Else U16(data.Length) : Bytes(data)
        End Select
    End Sub

    Private Sub Plp(data As Byte())
        If data Is Nothing Then I64(-1) : Return
        I64(data.Length)
        If data.Length > 0 Then I32(data.Length) : Bytes(data)
        I32(0)
    End Sub
End Class

''' <summary>One client connection: reads TDS messages, answers them through the Engine.</summary>
Public Class TdsSession
    Private ReadOnly Net As NetworkStream
    Private PacketSize As Integer = 4096
    Private Eng As Engine
    Private LoginDb As String

    Public Sub New(s As NetworkStream)
        Net = s
    End Sub

    Public Sub Run()
        Try
            Serve()
        Finally
            If Eng IsNot Nothing Then Eng.Close()
        End Try
    End Sub

    Private Sub Serve()
        Do
            Dim type As Integer, status As Integer
            Dim msg = ReadMessage(type, status)
            If msg Is Nothing Then Exit Do
            Dim w As New TdsWriter
            Select Case type
                Case &H12 : Prelogin(w)
                Case &H10 : If Not Login(msg, w) Then Send(w) : Exit Do
                Case &H1, &H3, &HE
                    If (status And &H8) <> 0 Then Eng.Reset(LoginDb)
                    Eng.Out = w
                    Try
                        Select Case type
                            Case &H1 : Eng.RunBatch(Encoding.Unicode.GetString(msg, SkipHeaders(msg), msg.Length - SkipHeaders(msg)))
                            Case &H3 : Rpc(msg)
                            Case &HE : TransactionRequest(msg)
                        End Select
                    Catch ex As Exception
                        Dim e = TryCast(ex, SqlError)
                        If e Is Nothing Then
                            If Environment.GetEnvironmentVariable("SQLSTANDIN_DEBUG") <> "" Then Console.Error.WriteLine(ex.ToString())
                            e = New SqlError(8002, "Stand-in internal error: " & ex.Message)
                        End If
                        Eng.ReportError(e)
                        w.Done(&HFD, TdsWriter.DoneError, 0)
                    End Try
                ' An attention message is answered only after the batch before it has finished,
                ' because messages are read one at a time. SQL Server instead cancels the running
                ' request and then sends the DONE with the attention flag.
                Case &H6 : w.Done(&HFD, &H20, 0)
                ' Any other message type, such as bulk load data or an SSPI message, closes the
                ' connection here. SQL Server accepts bulk loads and integrated-login messages.
                Case Else : Exit Do
            End Select
            Send(w)
        Loop
    End Sub

    Private Function ReadExact(n As Integer) As Byte()
        Dim b(n - 1) As Byte
        Dim got = 0
        While got < n
            Dim r = Net.Read(b, got, n - got)
            If r <= 0 Then Return Nothing
            got += r
        End While
        Return b
    End Function

    Private Function ReadMessage(ByRef type As Integer, ByRef status As Integer) As Byte()
        Dim ms As New MemoryStream
        Dim first = True
        Do
            Dim h = ReadExact(8)
            If h Is Nothing Then Return Nothing
            If first Then type = h(0) : status = h(1) : first = False
            Dim len = (CInt(h(2)) << 8) Or h(3)
            Dim body = ReadExact(len - 8)
            If body Is Nothing Then Return Nothing
            ms.Write(body, 0, body.Length)
            If (h(1) And 1) <> 0 Then Exit Do
        Loop
        Return ms.ToArray()
    End Function

    Private Sub Send(w As TdsWriter)
        Dim data = w.Buf.ToArray()
        Dim max = PacketSize - 8, pos = 0, id = 1
        Do
            Dim n = Math.Min(max, data.Length - pos)
            Dim last = pos + n >= data.Length
            ' The SPID bytes of every packet header are always zero in this stub, while SQL Server
            ' puts the session's id there.
            Dim h As Byte() = {4, CByte(If(last, 1, 0)), CByte(((n + 8) >> 8) And &HFF), CByte((n + 8) And &HFF), 0, 0, CByte(id And &HFF), 0}
            Net.Write(h, 0, 8)
            Net.Write(data, pos, n)
            pos += n : id += 1
            If last Then Exit Do
        Loop
        Net.Flush()
    End Sub

    Private Sub Prelogin(w As TdsWriter)
        ' VERSION, ENCRYPTION (not supported), INSTOPT, THREADID, MARS
        Dim opts = {(0, 6), (1, 1), (2, 1), (3, 4), (4, 1)}
        Dim off = opts.Length * 5 + 1
        For Each o In opts
            w.B(o.Item1) : w.B(off >> 8) : w.B(off And &HFF) : w.B(0) : w.B(o.Item2)
            off += o.Item2
        Next
        w.B(&HFF)
        w.Bytes({15, 0, 7, &HD0, 0, 0}) : w.B(2) : w.B(0) : w.I32(0) : w.B(0)
    End Sub

    Private Shared Function LoginString(m As Byte(), pos As Integer) As String
        Dim off = BitConverter.ToUInt16(m, pos), len = BitConverter.ToUInt16(m, pos + 2)
        Return Encoding.Unicode.GetString(m, off, len * 2)
    End Function

    Private Function Login(m As Byte(), w As TdsWriter) As Boolean
        PacketSize = Math.Max(512, Math.Min(32767, BitConverter.ToInt32(m, 8)))
        Dim user = LoginString(m, 40)
        Dim poff = BitConverter.ToUInt16(m, 44), plen = BitConverter.ToUInt16(m, 46)
        Dim pb(plen * 2 - 1) As Byte
        For i = 0 To pb.Length - 1
            Dim x = m(poff + i) Xor &HA5
            pb(i) = CByte(((x << 4) Or (x >> 4)) And &HFF)
        Next
        Dim pass = Encoding.Unicode.GetString(pb)
        Dim db = LoginString(m, 68)
        If db = "" Then db = "master"
        ' Only the single user name and password from the configuration are accepted. SQL Server
        ' checks its own logins and also supports integrated authentication.
        If user <> Program.Config.User OrElse pass <> Program.Config.Password Then
            w.ErrorToken(New SqlError(18456, "Login failed for user '" & user & "'.", 14))
            w.Done(&HFD, TdsWriter.DoneError, 0)
            Return False
        End If
        Eng = New Engine(user, LoginString(m, 36))
        Try
            Eng.UseDatabase(db)
        Catch ex As SqlError
            w.ErrorToken(New SqlError(4060, "Cannot open database """ & db & """ requested by the login. The login failed.", 11))
            w.ErrorToken(New SqlError(18456, "Login failed for user '" & user & "'.", 14))
            w.Done(&HFD, TdsWriter.DoneError, 0)
            Return False
        End Try
        LoginDb = Eng.DbName
        w.EnvChange(1, Eng.DbName, "master")
        w.EnvChangeBytes(7, TdsWriter.Collation, Array.Empty(Of Byte)())
        w.EnvChange(2, "us_english", "")
        w.LoginAck()
        w.EnvChange(4, PacketSize.ToString(), "4096")
        w.Done(&HFD, 0, 0)
        Return True
    End Function

    Private Shared Function SkipHeaders(m As Byte()) As Integer
        If m.Length >= 4 Then
            Dim total = BitConverter.ToInt32(m, 0)
            If total >= 4 AndAlso total <= m.Length AndAlso total < 1000 Then Return total
        End If
        Return 0
    End Function

    Private Sub TransactionRequest(m As Byte())
        Dim p = SkipHeaders(m)
        Dim req = BitConverter.ToUInt16(m, p)
        Select Case req
            ' Begin ignores the isolation level and transaction name carried in the request, both
            ' of which SQL Server applies.
            Case 5 : Eng.BeginTran()
            Case 7 : Eng.CommitTran()
            Case 8 : Eng.RollbackTran()
            Case 9 ' savepoint: no nested savepoints in the stand-in
        End Select
        Eng.Out.Done(&HFD, 0, 0)
    End Sub

    ' ---- RPC ----
    Private Sub Rpc(m As Byte())
        Dim r As New BinaryReader(New MemoryStream(m), Encoding.Unicode)
        r.BaseStream.Position = SkipHeaders(m)
        While r.BaseStream.Position < m.Length
            Dim name As String
            Dim nlen = r.ReadUInt16()
            If nlen = &HFFFF Then
                ' Only the procedure ids for sp_executesql and sp_prepexec get a name here. Any
                ' other well-known id, such as sp_prepare or sp_execute, becomes sp_unknown, while
                ' SQL Server maps each id to its own procedure.
                Select Case r.ReadUInt16()
                    Case 10 : name = "sp_executesql"
                    Case 12 : name = "sp_prepexec"
                    Case Else : name = "sp_unknown"
                End Select
            Else
                name = Encoding.Unicode.GetString(r.ReadBytes(nlen * 2))
            End If
            r.ReadUInt16() ' option flags
            Dim ps As New List(Of RpcParam)
            While r.BaseStream.Position < m.Length
                Dim peek = m(CInt(r.BaseStream.Position))
                If peek = &H80 OrElse peek = &HFF OrElse peek = &HFE Then r.ReadByte() : Exit While
                Dim p As New RpcParam
                p.Name = Encoding.Unicode.GetString(r.ReadBytes(r.ReadByte() * 2))
                Dim st = r.ReadByte()
                p.IsOutput = (st And 1) <> 0 : p.IsDefault = (st And 2) <> 0
                ReadParamValue(r, p)
                ps.Add(p)
            End While
            Try
                Eng.RunRpc(name, ps)
            Catch ex As Exception
                Eng.ReportError(If(TryCast(ex, SqlError), New SqlError(8002, "Stand-in internal error: " & ex.Message)))
                Eng.Out.Done(&HFE, TdsWriter.DoneError, 0)
            End Try
        End While
    End Sub

    Private Shared Function ReadPlp(r As BinaryReader) As Byte()
        Dim total = r.ReadUInt64()
        If total = &HFFFFFFFFFFFFFFFFUL Then Return Nothing
        Dim ms As New MemoryStream
        Do
            Dim n = r.ReadInt32()
            If n = 0 Then Exit Do
            ms.Write(r.ReadBytes(n), 0, n)
        Loop
        Return ms.ToArray()
    End Function

    Private Class WireType
        Public Tok As Integer, Max As Integer, Scale As Integer, Type As SqlType
        Public Tvp As List(Of WireType)
    End Class

    Private Shared Sub ReadParamValue(r As BinaryReader, p As RpcParam)
        Dim wt = ReadTypeInfo(r)
        p.Type = wt.Type
        p.Value = If(ReadValue(r, wt), DBNull.Value)
    End Sub

    Private Shared Function ReadTypeInfo(r As BinaryReader) As WireType
        Dim w As New WireType With {.Tok = r.ReadByte()}
        Dim t = w.Tok
        Select Case t
            Case &H30 : w.Type = SqlType.Of("tinyint")
            Case &H32 : w.Type = SqlType.Of("bit")
            Case &H34 : w.Type = SqlType.Of("smallint")
            Case &H38 : w.Type = SqlType.Of("int")
            Case &H7F : w.Type = SqlType.Of("bigint")
            Case &H3E : w.Type = SqlType.Of("float")
            Case &H3B : w.Type = SqlType.Of("real")
            Case &H3D : w.Type = SqlType.Of("datetime")
            Case &H3C : w.Type = SqlType.Of("money")
            Case &H26, &H68, &H6D, &H6E, &H6F, &H24
                w.Max = r.ReadByte()
                Select Case t
                    Case &H26 : w.Type = SqlType.Of(If(w.Max = 1, "tinyint", If(w.Max = 2, "smallint", If(w.Max = 4, "int", "bigint"))))
                    Case &H68 : w.Type = SqlType.Of("bit")
                    Case &H6D : w.Type = SqlType.Of(If(w.Max = 4, "real", "float"))
                    Case &H6E : w.Type = SqlType.Of("money")
                    Case &H6F : w.Type = SqlType.Of("datetime")
                    Case &H24 : w.Type = SqlType.Of("uniqueidentifier")
                End Select
            Case &H6A, &H6C
                w.Max = r.ReadByte() : Dim prec = r.ReadByte() : w.Scale = r.ReadByte()
                w.Type = New SqlType("decimal") With {.Precision = prec, .Scale = w.Scale}
            Case &H28 : w.Type = SqlType.Of("date")
            Case &H29, &H2A, &H2B
                w.Scale = r.ReadByte()
                ' A datetimeoffset parameter (0x2B) becomes a datetime2 with the offset added to
                ' its value, so the offset itself is lost. SQL Server keeps it as a separate
                ' datetimeoffset type.
                w.Type = SqlType.Of(If(t = &H29, "time", "datetime2"))
            Case &HA7, &HAF, &HE7, &HEF, &HA5, &HAD
                w.Max = r.ReadUInt16()
                Dim isText = t <> &HA5 AndAlso t <> &HAD
                ' The collation bytes of char and varchar parameters are skipped, and ReadValue
                ' decodes their data as Latin-1. SQL Server uses the code page of the collation
                ' that was sent.
                If isText Then r.ReadBytes(5)
                w.Type = New SqlType(If(isText, "nvarchar", "varbinary")) With {.Length = If(w.Max = &HFFFF, -1, If(t = &HE7 OrElse t = &HEF, w.Max \ 2, w.Max))}
            Case &H22, &H23, &H63
                r.ReadInt32()
                If t <> &H22 Then r.ReadBytes(5)
                w.Type = New SqlType(If(t = &H22, "varbinary", "nvarchar")) With {.Length = -1}
            Case &HF1
                If r.ReadByte() <> 0 Then Throw New SqlError(8000, "xml schema collections are not supported by the stand-in")
                w.Type = New SqlType("nvarchar") With {.Length = -1}
            Case &HF3
                For k = 1 To 3 : r.ReadBytes(r.ReadByte() * 2) : Next
                w.Type = SqlType.Of("table")
                w.Tvp = New List(Of WireType)
                Dim n = r.ReadUInt16()
                If n <> &HFFFF Then
                    For k = 1 To n
                        r.ReadUInt32() : r.ReadUInt16()
                        w.Tvp.Add(ReadTypeInfo(r))
                        r.ReadBytes(r.ReadByte() * 2)
                    Next
                End If
                Do
                    Dim opt = r.ReadByte()
                    If opt = 0 Then Exit Do
                    Dim cnt = r.ReadUInt16()
                    r.ReadBytes(cnt * If(opt = &H10, 3, 2))
                Loop
            Case Else
                ' Types not listed, such as sql_variant or CLR user-defined types, are refused
                ' here. SQL Server accepts them as parameters.
                Throw New SqlError(8000, "parameter type 0x" & t.ToString("X2") & " is not supported by the stand-in")
        End Select
        Return w
    End Function

    Private Shared Function ReadValue(r As BinaryReader, w As WireType) As Object
        Dim t = w.Tok
        Select Case t
            Case &H30 : Return CLng(r.ReadByte())
            Case &H32 : Return r.ReadByte() <> 0
            Case &H34 : Return CLng(r.ReadInt16())
            Case &H38 : Return CLng(r.ReadInt32())
            Case &H7F : Return r.ReadInt64()
            Case &H3E : Return r.ReadDouble()
            Case &H3B : Return CDbl(r.ReadSingle())
            Case &H3D : Return New DateTime(1900, 1, 1).AddDays(r.ReadInt32()).AddMilliseconds(Math.Round(r.ReadUInt32() / 0.3))
            Case &H3C : Return ((CLng(r.ReadInt32()) << 32) Or r.ReadUInt32()) / 10000D
            Case &H26, &H68, &H6D, &H6E, &H6F, &H24
                Dim len = r.ReadByte()
                If len = 0 Then Return Nothing
                Dim b = r.ReadBytes(len)
                Select Case t
                    Case &H26 : Return If(len = 1, CLng(b(0)), If(len = 2, CLng(BitConverter.ToInt16(b, 0)), If(len = 4, CLng(BitConverter.ToInt32(b, 0)), BitConverter.ToInt64(b, 0))))
                    Case &H68 : Return b(0) <> 0
                    Case &H6D : Return If(len = 4, CDbl(BitConverter.ToSingle(b, 0)), BitConverter.ToDouble(b, 0))
                    Case &H6E : Return If(len = 4, BitConverter.ToInt32(b, 0) / 10000D, ((CLng(BitConverter.ToInt32(b, 0)) << 32) Or BitConverter.ToUInt32(b, 4)) / 10000D)
                    Case &H6F
                        If len = 4 Then Return New DateTime(1900, 1, 1).AddDays(BitConverter.ToUInt16(b, 0)).AddMinutes(BitConverter.ToUInt16(b, 2))
                        Return New DateTime(1900, 1, 1).AddDays(BitConverter.ToInt32(b, 0)).AddMilliseconds(Math.Round(BitConverter.ToUInt32(b, 4) / 0.3))
                    Case Else : Return New Guid(b)
                End Select
            Case &H6A, &H6C
                Dim len = r.ReadByte()
                If len = 0 Then Return Nothing
                Dim sign = r.ReadByte()
                Dim mag = r.ReadBytes(len - 1)
                Dim d = CDec(New Numerics.BigInteger(mag.Concat({CByte(0)}).ToArray())) / CDec(Math.Pow(10, w.Scale))
                Return If(sign = 0, -d, d)
            Case &H28
                If r.ReadByte() = 0 Then Return Nothing
                Return ReadDate(r.ReadBytes(3))
            Case &H29, &H2A, &H2B
                If r.ReadByte() = 0 Then Return Nothing
                Dim tlen = If(w.Scale <= 2, 3, If(w.Scale <= 4, 4, 5))
                Dim tb = r.ReadBytes(tlen)
                Dim ticks As Long = 0
                For k = tlen - 1 To 0 Step -1 : ticks = (ticks << 8) Or tb(k) : Next
                ticks *= CLng(Math.Pow(10, 7 - w.Scale))
                If t = &H29 Then Return New TimeSpan(ticks)
                Dim dt = ReadDate(r.ReadBytes(3)).AddTicks(ticks)
                If t = &H2B Then dt = dt.AddMinutes(r.ReadInt16())
                Return dt
            Case &HA7, &HAF, &HE7, &HEF, &HA5, &HAD, &HF1
                Dim data As Byte()
                If w.Max = &HFFFF OrElse t = &HF1 Then
                    data = ReadPlp(r)
                Else
                    Dim len = r.ReadUInt16()
                    data = If(len = &HFFFF, Nothing, r.ReadBytes(len))
                End If
                If data Is Nothing Then Return Nothing
                If t = &HA5 OrElse t = &HAD Then Return data
                ' xml arrives as UTF-16 that may start with a byte-order mark, which SQL Server drops.
                If t = &HF1 Then Return Encoding.Unicode.GetString(data).TrimStart(ChrW(&HFEFF))
                Return If(t = &HE7 OrElse t = &HEF, Encoding.Unicode.GetString(data), Encoding.Latin1.GetString(data))
            Case &H22, &H23, &H63
                Dim len = r.ReadInt32()
                If len < 0 Then Return Nothing
                Dim data = r.ReadBytes(len)
                Return If(t = &H22, CObj(data), If(t = &H63, Encoding.Unicode.GetString(data), Encoding.Latin1.GetString(data)))
            Case &HF3
                Dim rows As New List(Of Object())
                While r.ReadByte() = 1
                    rows.Add(w.Tvp.Select(Function(c) Conv.ToDb(ReadValue(r, c))).ToArray())
                End While
                Return rows
        End Select
        Return Nothing
    End Function

    Private Shared Function ReadDate(b As Byte()) As DateTime
        Return New DateTime(1, 1, 1).AddDays(b(0) Or (CInt(b(1)) << 8) Or (CInt(b(2)) << 16))
    End Function
End Class
