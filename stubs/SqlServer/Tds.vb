' Part of the SQL Server stand-in: the TDS 7.4 protocol as System.Data.SqlClient speaks it (stands in for SQL Server's network side).
Imports System.IO
Imports System.Net.Sockets
Imports System.Numerics
Imports System.Text

' A TDS type: Code, Size (max bytes; -1 for (max) sent as PLP; -2 for text/ntext/image), precision and scale.
Public Class TType
    Public Code As Byte
    Public Size As Integer
    Public Prec As Byte
    Public Scale As Byte

    Public Sub New(code As Byte, size As Integer, Optional prec As Byte = 0, Optional scale As Byte = 0)
        Me.Code = code : Me.Size = size : Me.Prec = prec : Me.Scale = scale
    End Sub

    Public ReadOnly Property IsChar As Boolean
        Get
            Return Code = &HE7 OrElse Code = &HEF OrElse Code = &HA7 OrElse Code = &HAF OrElse Code = &H23 OrElse Code = &H63
        End Get
    End Property

    ' The type to send for a SQL Server type; rows give the type of untyped expressions and the length of strings.
    Public Shared Function ForColumn(st As SqlType, rows As List(Of Object()), col As Integer) As TType
        ' The integer width comes from the row values: an int column holding a Long outside the
        ' int range goes out as bigint. SQL Server fixes a result column's type from its
        ' definition before any row is read.
        If st.K = Kind.Unknown Then st = SqlType.Infer(rows, col)
        Select Case st.K
            Case Kind.Int
                Dim size = st.Size
                If size < 8 Then
                    For Each r In rows
                        If TypeOf r(col) Is Long AndAlso (CLng(r(col)) > Integer.MaxValue OrElse CLng(r(col)) < Integer.MinValue) Then size = 8
                    Next
                End If
                Return New TType(&H26, size)
            Case Kind.Bit : Return New TType(&H68, 1)
            Case Kind.Money : Return New TType(&H6E, 8)
            Case Kind.Dec : Return New TType(&H6A, 17, CByte(Math.Min(38, st.A1)), CByte(st.A2))
            Case Kind.Float : Return New TType(&H6D, 8)
            Case Kind.DateT : Return New TType(&H6F, 8)
            Case Kind.Guid : Return New TType(&H24, 16)
            Case Kind.Bin : Return New TType(&HA5, If(st.A1 > 0 AndAlso st.A1 <= 8000, st.A1, -1))
            Case Else
                ' Every character column goes out as nvarchar, and one whose values are longer
                ' than the declared length becomes nvarchar(max). SQL Server sends varchar columns
                ' as varchar with their declared length.
                Dim chars = If(st.A1 > 0 AndAlso st.A1 <= 4000, st.A1, If(st.A1 = -1, -1, 4000))
                For Each r In rows
                    If chars > 0 AndAlso r(col) IsNot DBNull.Value AndAlso SqlType.Text(r(col)).Length > chars Then chars = -1
                Next
                Return New TType(&HE7, If(chars = -1, -1, chars * 2))
        End Select
    End Function

    ' The SQL Server type of a parameter the client sent.
    Public Function ToSqlType() As SqlType
        Select Case Code
            Case &H30 : Return SqlType.Make("tinyint")
            Case &H34 : Return SqlType.Make("smallint")
            Case &H38 : Return SqlType.Make("int")
            Case &H7F : Return SqlType.Make("bigint")
            Case &H26 : Return SqlType.Make(If(Size = 1, "tinyint", If(Size = 2, "smallint", If(Size = 8, "bigint", "int"))))
            Case &H32, &H68 : Return SqlType.Make("bit")
            Case &H3B, &H3E, &H6D : Return SqlType.Make("float")
            Case &H3C, &H7A, &H6E : Return SqlType.Make("money")
            Case &H37, &H3F, &H6A, &H6C : Return SqlType.Make("decimal", Prec, Scale)
            Case &H3A, &H3D, &H6F : Return SqlType.Make("datetime")
            Case &H24 : Return SqlType.Make("uniqueidentifier")
            Case &HE7, &HEF : Return SqlType.Make("nvarchar", If(Size < 0, -1, Size \ 2))
            Case &HA7, &HAF : Return SqlType.Make("varchar", If(Size < 0, -1, Size))
            Case &H23, &H63 : Return SqlType.Make("ntext")
            Case Else : Return SqlType.Make("varbinary", If(Size < 0, -1, Size))
        End Select
    End Function

    ' The same type in the set this server writes (for output parameters).
    Public Function ForOutput() As TType
        Dim st = ToSqlType()
        If st.K = Kind.Int Then Return New TType(&H26, st.Size)
        If st.K = Kind.Str AndAlso (st.A1 < 0 OrElse st.A1 > 4000) Then Return New TType(&HE7, -1)
        Return ForColumn(st, New List(Of Object()), 0)
    End Function
End Class

' Builds the token stream of a response.
Public Class TdsWriter
    Public ReadOnly Buf As New MemoryStream
    Public Shared ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34} ' SQL_Latin1_General_CP1_CI_AS

    Public Sub U8(b As Integer)
        Buf.WriteByte(CByte(b And &HFF))
    End Sub
    Public Sub U16(v As Integer)
        U8(v) : U8(v >> 8)
    End Sub
    Public Sub I32(v As Long)
        U16(CInt(v And &HFFFF)) : U16(CInt((v >> 16) And &HFFFF))
    End Sub
    Public Sub I64(v As Long)
        I32(v And &HFFFFFFFFL) : I32((v >> 32) And &HFFFFFFFFL)
    End Sub
    Public Sub Bytes(b As Byte())
        Buf.Write(b, 0, b.Length)
    End Sub
    Public Sub BVar(s As String)
        U8(s.Length) : Bytes(Encoding.Unicode.GetBytes(s))
    End Sub
    Public Sub UsVar(s As String)
        U16(s.Length) : Bytes(Encoding.Unicode.GetBytes(s))
    End Sub

    Public Sub TypeInfo(t As TType)
        U8(t.Code)
        Select Case t.Code
            Case &HE7, &HA5
                U16(If(t.Size < 0, &HFFFF, t.Size))
                If t.Code = &HE7 Then Bytes(Collation)
            Case &H6A
                U8(t.Size) : U8(t.Prec) : U8(t.Scale)
            Case Else
                U8(t.Size)
        End Select
    End Sub

    Public Sub Value(t As TType, v As Object)
        Dim x = Conv(t, v)
        Select Case t.Code
            Case &HE7, &HA5
                Dim b As Byte() = Nothing
                If x IsNot Nothing Then b = If(t.Code = &HE7, Encoding.Unicode.GetBytes(CStr(x)), CType(x, Byte()))
                If t.Size >= 0 Then
                    If b Is Nothing Then U16(&HFFFF) Else U16(b.Length) : Bytes(b)
                ElseIf b Is Nothing Then
                    I64(-1)
                Else
                    I64(b.Length)
                    If b.Length > 0 Then I32(b.Length) : Bytes(b)
                    I32(0)
                End If
                Return
        End Select
        If x Is Nothing Then U8(0) : Return
        Select Case t.Code
            Case &H26
                U8(t.Size)
                Dim n = CLng(x)
                For i = 0 To t.Size - 1 : U8(CInt((n >> (8 * i)) And &HFF)) : Next
            Case &H68 : U8(1) : U8(If(CBool(x), 1, 0))
            Case &H6D : U8(8) : Bytes(BitConverter.GetBytes(CDbl(x)))
            Case &H6E
                Dim m = CLng(Math.Round(CDec(x) * 10000D))
                U8(8) : I32(m >> 32) : I32(m And &HFFFFFFFFL)
            Case &H6A
                Dim d = Math.Round(CDec(x), t.Scale)
                Dim mag = BigInteger.Abs(New BigInteger(d * CDec(Math.Pow(10, t.Scale))))
                U8(17) : U8(If(d < 0, 0, 1))
                Dim mb = mag.ToByteArray()
                For i = 0 To 15 : U8(If(i < mb.Length, mb(i), 0)) : Next
            Case &H6F
                Dim dt = CDate(x)
                Dim days = CInt((dt.Date - New Date(1900, 1, 1)).TotalDays)
                Dim ticks = CLng(Math.Round(dt.TimeOfDay.TotalMilliseconds * 0.3))
                If ticks >= 25920000 Then days += 1 : ticks = 0
                U8(8) : I32(days) : I32(ticks)
            Case &H24 : U8(16) : Bytes(CType(x, Guid).ToByteArray())
        End Select
    End Sub

    ' Converts a stored value to what the type's encoder takes; Nothing for NULL or a value that does not convert.
    Private Shared Function Conv(t As TType, v As Object) As Object
        If v Is Nothing OrElse v Is DBNull.Value Then Return Nothing
        Try
            Select Case t.Code
                Case &H26 : Return CLng(SqlType.Make("bigint").Coerce(v))
                Case &H68 : Return CLng(SqlType.Make("bit").Coerce(v)) <> 0
                Case &H6D : Return CDbl(SqlType.Make("float").Coerce(v))
                Case &H6E, &H6A : Return If(TypeOf v Is Decimal, CDec(v), CDec(CDbl(SqlType.Make("float").Coerce(v))))
                Case &H6F
                    Dim d As Date
                    If TypeOf v Is Date Then Return v
                    If TypeOf v Is String AndAlso SqlType.TryDate(CStr(v), d) Then Return d
                    Return Nothing
                Case &H24
                    Dim g As Guid
                    If TypeOf v Is Guid Then Return v
                    If TypeOf v Is Byte() AndAlso CType(v, Byte()).Length = 16 Then Return New Guid(CType(v, Byte()))
                    If Guid.TryParse(CStr(v), g) Then Return g
                    Return Nothing
                Case &HA5 : Return If(TypeOf v Is Byte(), v, Encoding.UTF8.GetBytes(SqlType.Text(v)))
                Case Else
                    If TypeOf v Is Date Then Return SqlType.DateText(CDate(v))
                    If TypeOf v Is Boolean Then Return If(CBool(v), "1", "0")
                    Return SqlType.Text(v)
            End Select
        Catch ex As Exception When TypeOf ex Is SqlError OrElse TypeOf ex Is InvalidCastException OrElse TypeOf ex Is OverflowException OrElse TypeOf ex Is FormatException
            Return Nothing
        End Try
    End Function

    Public Sub Done(token As Integer, status As Integer, curCmd As Integer, count As Long)
        U8(token) : U16(status) : U16(curCmd) : I64(count)
    End Sub

    Public Sub Message(e As SqlError, info As Boolean, proc As String)
        Dim body As New TdsWriter
        body.I32(e.Number) : body.U8(e.State) : body.U8(If(info, 0, e.Severity))
        ' The server name is always localhost and the line number always 1. SQL Server reports its
        ' own instance name and the line of the batch that raised the message.
        body.UsVar(e.Message) : body.BVar("localhost") : body.BVar(If(proc, "")) : body.I32(1)
        U8(If(info, &HAB, &HAA)) : U16(CInt(body.Buf.Length)) : Bytes(body.Buf.ToArray())
    End Sub

    Public Sub EnvChange(type As Integer, newV As Byte(), oldV As Byte(), asText As Boolean)
        Dim k = If(asText, 2, 1)
        U8(&HE3) : U16(3 + newV.Length + oldV.Length)
        U8(type)
        U8(newV.Length \ k) : Bytes(newV)
        U8(oldV.Length \ k) : Bytes(oldV)
    End Sub
    Public Sub EnvText(type As Integer, newV As String, oldV As String)
        EnvChange(type, Encoding.Unicode.GetBytes(newV), Encoding.Unicode.GetBytes(oldV), True)
    End Sub
End Class

' Reads a request body.
Public Class TdsReader
    Public ReadOnly B As Byte()
    Public Pos As Integer
    Public Sub New(b As Byte())
        Me.B = b
    End Sub
    Public ReadOnly Property EOF As Boolean
        Get
            Return Pos >= B.Length
        End Get
    End Property
    Public Function U8() As Integer
        Pos += 1 : Return B(Pos - 1)
    End Function
    Public Function U16() As Integer
        Pos += 2 : Return B(Pos - 2) Or (CInt(B(Pos - 1)) << 8)
    End Function
    Public Function I32() As Integer
        Pos += 4 : Return BitConverter.ToInt32(B, Pos - 4)
    End Function
    Public Function Take(n As Integer) As Byte()
        Dim r(n - 1) As Byte
        Array.Copy(B, Pos, r, 0, n) : Pos += n
        Return r
    End Function
    Public Function BVar() As String
        Return Encoding.Unicode.GetString(Take(U8() * 2))
    End Function
    Public Sub SkipAllHeaders()
        Pos += BitConverter.ToInt32(B, Pos)
    End Sub

    Public Function TypeInfo() As TType
        Dim code = CByte(U8())
        Select Case code
            Case &H30, &H32 : Return New TType(code, 1)
            Case &H34 : Return New TType(code, 2)
            Case &H38, &H3A, &H3B, &H7A : Return New TType(code, 4)
            Case &H3C, &H3D, &H3E, &H7F : Return New TType(code, 8)
            Case &H1F : Return New TType(code, 0)
            Case &H24, &H26, &H68, &H6D, &H6E, &H6F : Return New TType(code, U8())
            Case &H37, &H3F, &H6A, &H6C
                Dim n = U8()
                Return New TType(code, n, CByte(U8()), CByte(U8()))
            Case &HA5, &HAD, &HA7, &HAF, &HE7, &HEF
                Dim n = U16()
                Dim t = New TType(code, If(n = &HFFFF, -1, n))
                If t.IsChar Then Pos += 5
                Return t
            Case &H22, &H23, &H63
                Pos += 4
                Dim t = New TType(code, -2)
                If t.IsChar Then Pos += 5
                Return t
            Case Else
                ' Parameters of types such as date, time, datetime2, datetimeoffset, xml,
                ' sql_variant or table-valued types are refused here with error 8009. SQL Server
                ' accepts them.
                Throw New SqlError(8009, "The stand-in does not take parameters of TDS type 0x" & code.ToString("X2") & ".")
        End Select
    End Function

    Private Function Plp() As Byte()
        Dim total = BitConverter.ToInt64(B, Pos) : Pos += 8
        If total = -1 Then Return Nothing
        Dim ms As New MemoryStream
        Do
            Dim n = I32()
            If n = 0 Then Exit Do
            ms.Write(B, Pos, n) : Pos += n
        Loop
        Return ms.ToArray()
    End Function

    Public Function Value(t As TType) As Object
        Dim data As Byte()
        Select Case t.Code
            Case &H1F : Return DBNull.Value
            Case &H30, &H32, &H34, &H38, &H3A, &H3B, &H7A, &H3C, &H3D, &H3E, &H7F : data = Take(t.Size)
            Case &HA5, &HAD, &HA7, &HAF, &HE7, &HEF
                If t.Size = -1 Then
                    data = Plp()
                Else
                    Dim n = U16()
                    data = If(n = &HFFFF, Nothing, Take(n))
                End If
            Case &H22, &H23, &H63
                Dim n = I32()
                data = If(n = -1, Nothing, Take(n))
            Case Else
                Dim n = U8()
                data = If(n = 0, Nothing, Take(n))
        End Select
        If data Is Nothing Then Return DBNull.Value
        Select Case t.Code
            Case &H30, &H34, &H38, &H7F, &H26
                Dim v As Long = 0
                For i = data.Length - 1 To 0 Step -1 : v = (v << 8) Or data(i) : Next
                If data.Length < 8 AndAlso t.Code <> &H30 AndAlso Not (t.Code = &H26 AndAlso data.Length = 1) AndAlso (data(data.Length - 1) And &H80) <> 0 Then v -= 1L << (8 * data.Length)
                Return v
            Case &H32, &H68 : Return data(0) <> 0
            Case &H3B, &H3E, &H6D : Return If(data.Length = 4, CDbl(BitConverter.ToSingle(data, 0)), BitConverter.ToDouble(data, 0))
            Case &H3C, &H7A, &H6E
                Dim m As Long = If(data.Length = 4, BitConverter.ToInt32(data, 0), (CLng(BitConverter.ToInt32(data, 0)) << 32) Or BitConverter.ToUInt32(data, 4))
                Return m / 10000D
            Case &H3D, &H3A, &H6F
                If data.Length = 4 Then Return New Date(1900, 1, 1).AddDays(BitConverter.ToUInt16(data, 0)).AddMinutes(BitConverter.ToUInt16(data, 2))
                Return New Date(1900, 1, 1).AddDays(BitConverter.ToInt32(data, 0)).AddMilliseconds(Math.Round(BitConverter.ToUInt32(data, 4) / 0.3))
            Case &H37, &H3F, &H6A, &H6C
                Dim mag As New BigInteger(data.Skip(1).Concat({CByte(0)}).ToArray())
                Dim d = CDec(mag) / CDec(Math.Pow(10, t.Scale))
                Return If(data(0) = 0, -d, d)
            Case &H24 : Return New Guid(data)
            Case &HE7, &HEF, &H63 : Return Encoding.Unicode.GetString(data)
            Case &HA7, &HAF, &H23 : Return Encoding.Latin1.GetString(data)
            Case Else : Return data
        End Select
    End Function
End Class

' What the interpreter reports while it runs a request.
Public Interface IResults
    Sub Rows(names As String(), types As SqlType(), rows As List(Of Object()))
    Sub Done(count As Long, counted As Boolean, curCmd As Integer)
    Sub Message(e As SqlError, info As Boolean)
End Interface

' A parameter of an RPC call or of an EXEC statement.
Public Class Arg
    Public Name As String ' without @, Nothing when positional
    Public Value As Object
    Public Type As SqlType
    Public IsOut As Boolean
    Public TT As TType
    Public VarName As String ' EXEC ... @x OUTPUT: the caller's variable
End Class

' One client connection.
Public Class TdsConn
    Implements IResults

    Private ReadOnly St As NetworkStream
    Private ReadOnly Spid As Integer
    Private PacketSize As Integer = 4096
    Private Sess As Session
    Private W As New TdsWriter
    Private HadError As Boolean
    Private TranId As Long
    Private ProcName As String

    Public Sub New(c As TcpClient, spid As Integer)
        St = c.GetStream() : Me.Spid = spid
    End Sub

    Public Sub Run()
        Try
            Do
                Dim type = 0, status = 0
                Dim msg = ReadMessage(type, status)
                If msg Is Nothing Then Exit Do
                If (status And &H18) <> 0 AndAlso Sess IsNot Nothing Then Sess.Reset()
                HadError = False
                Select Case type
                    Case &H12 : PreLogin()
                    Case &H10
                        If Not Login(New TdsReader(msg)) Then Flush() : Exit Do
                    Case &H1 : Batch(New TdsReader(msg))
                    Case &H3 : Rpc(New TdsReader(msg))
                    Case &H7 : Bulk(New TdsReader(msg))
                    Case &HE : Tm(New TdsReader(msg))
                    ' An attention gets a DONE with the attention bit set, but there is nothing
                    ' left to cancel, because each request has already been answered before the
                    ' next message is read. SQL Server stops the request that is running.
                    Case &H6 : W.Done(&HFD, &H20, 0, 0)
                End Select
                Flush()
            Loop
        Catch ex As IOException
        Catch ex As SocketException
        Catch ex As ObjectDisposedException
        Catch ex As Exception
            Console.WriteLine("connection " & Spid & " closed after an internal error: " & ex.ToString())
        Finally
            If Sess IsNot Nothing Then Sess.Dispose()
            St.Close()
        End Try
    End Sub

    Private Function ReadExact(n As Integer) As Byte()
        Dim b(n - 1) As Byte
        Dim got = 0
        While got < n
            Dim k = St.Read(b, got, n - got)
            If k = 0 Then Return Nothing
            got += k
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
            If len > 8 Then
                Dim body = ReadExact(len - 8)
                If body Is Nothing Then Return Nothing
                ms.Write(body, 0, body.Length)
            End If
            If (h(1) And 1) <> 0 Then Exit Do
        Loop
        Return ms.ToArray()
    End Function

    Private Sub Flush()
        Dim data = W.Buf.ToArray()
        W = New TdsWriter
        If data.Length = 0 Then Return
        Dim chunk = PacketSize - 8, pos = 0, id = 1
        Do
            Dim n = Math.Min(chunk, data.Length - pos)
            Dim last = pos + n >= data.Length
            Dim h As Byte() = {4, CByte(If(last, 1, 0)), CByte((n + 8) >> 8), CByte((n + 8) And &HFF), CByte(Spid >> 8), CByte(Spid And &HFF), CByte(id And &HFF), 0}
            St.Write(h, 0, 8) : St.Write(data, pos, n)
            pos += n : id += 1
            If last Then Exit Do
        Loop
        St.Flush()
    End Sub

    Private Sub PreLogin()
        ' VERSION 15.0.2000, ENCRYPTION = not supported, INSTOPT, THREADID (empty), MARS off
        Dim opts = {New Byte() {0, &HF, 0, 7, &HD0, 0, 0}, New Byte() {1, 2}, New Byte() {2, 0}, New Byte() {3}, New Byte() {4, 0}}
        Dim off = opts.Length * 5 + 1
        For Each o In opts
            W.U8(o(0)) : W.U8(off >> 8) : W.U8(off And &HFF) : W.U8(0) : W.U8(o.Length - 1)
            off += o.Length - 1
        Next
        W.U8(&HFF)
        For Each o In opts : W.Bytes(o.Skip(1).ToArray()) : Next
    End Sub

    Private Function Login(r As TdsReader) As Boolean
        Dim field = Function(off As Integer) As String
                        Dim ib = BitConverter.ToUInt16(r.B, off), cch = BitConverter.ToUInt16(r.B, off + 2)
                        Return Encoding.Unicode.GetString(r.B, ib, cch * 2)
                    End Function
        Dim user = field(40), db = field(68)
        Dim pw = CType(r.B.Clone(), Byte())
        Dim pib = BitConverter.ToUInt16(r.B, 44), pcch = BitConverter.ToUInt16(r.B, 46)
        For i = pib To pib + pcch * 2 - 1
            Dim b = pw(i) Xor &HA5
            pw(i) = CByte(((b << 4) And &HF0) Or (b >> 4))
        Next
        Dim pass = Encoding.Unicode.GetString(pw, pib, pcch * 2)
        PacketSize = Math.Max(512, Math.Min(32767, BitConverter.ToInt32(r.B, 8)))
        If db = "" Then db = "master"
        Dim fail As SqlError = Nothing
        ' One login is accepted: the user name is compared ignoring case and the password exactly.
        ' A login that uses integrated security carries no user name here and fails. SQL Server
        ' checks against its own logins and supports Windows authentication.
        If Not String.Equals(user, Program.User, StringComparison.OrdinalIgnoreCase) OrElse pass <> Program.Password Then
            fail = New SqlError(18456, "Login failed for user '" & user & "'.", 14)
        ElseIf Not System.Text.RegularExpressions.Regex.IsMatch(db, "^[A-Za-z0-9_][A-Za-z0-9_.\-]*$") Then
            fail = New SqlError(4060, "Cannot open database """ & db & """ requested by the login. The login failed.", 11)
        End If
        If fail Is Nothing Then
            Try
                Sess = Program.OpenSession(db, Me)
            Catch ex As Exception
                fail = New SqlError(4060, "Cannot open database """ & db & """ requested by the login. The login failed. " & ex.Message, 11)
            End Try
        End If
        If fail IsNot Nothing Then
            W.Message(fail, False, Nothing) : W.Done(&HFD, 2, 0, 0)
            Console.WriteLine("login refused: " & fail.Message)
            Return False
        End If
        W.EnvText(1, db, "master")
        W.Message(New SqlError(5701, "Changed database context to '" & db & "'.") With {.State = 2}, True, Nothing)
        W.EnvChange(7, TdsWriter.Collation, New Byte() {}, False)
        W.EnvText(2, "us_english", "")
        Dim ack As New TdsWriter
        ' The login acknowledgement always reports TDS 7.4 and the same fixed product version,
        ' whatever version the client asked for. SQL Server answers with the TDS version it agrees
        ' on with the client.
        ack.U8(1) : ack.Bytes({&H74, 0, 0, 4}) : ack.BVar("Microsoft SQL Server") : ack.Bytes({15, 0, 7, &HD0})
        W.U8(&HAD) : W.U16(CInt(ack.Buf.Length)) : W.Bytes(ack.Buf.ToArray())
        W.EnvText(4, PacketSize.ToString(), "4096")
        W.Done(&HFD, 0, 0, 0)
        Return True
    End Function

    Private Sub Batch(r As TdsReader)
        r.SkipAllHeaders()
        Sess.Depth = 0
        Sess.RunBatch(Encoding.Unicode.GetString(r.B, r.Pos, r.B.Length - r.Pos))
        W.Done(&HFD, If(HadError, 2, 0), 0, 0)
    End Sub

    Private Sub Rpc(r As TdsReader)
        r.SkipAllHeaders()
        Do While Not r.EOF
            Dim n = r.U16()
            ' Of the well-known procedure IDs, only 10 is mapped to sp_executesql. Others, such as
            ' those for sp_prepare, sp_execute or the cursor procedures, become "sp_unknown". SQL
            ' Server runs these as the procedures they stand for.
            Dim name = If(n = &HFFFF, If(r.U16() = 10, "sp_executesql", "sp_unknown"), Encoding.Unicode.GetString(r.Take(n * 2)))
            r.U16() ' option flags
            Dim args As New List(Of Arg)
            HadError = False
            Try
                While Not r.EOF AndAlso r.B(r.Pos) <> &H80 AndAlso r.B(r.Pos) <> &HFF AndAlso r.B(r.Pos) <> &HFE
                    Dim a As New Arg With {.Name = r.BVar()}
                    a.IsOut = (r.U8() And 1) <> 0
                    a.TT = r.TypeInfo()
                    a.Value = SqlType.ToDb(r.Value(a.TT))
                    a.Type = a.TT.ToSqlType()
                    If a.Name.StartsWith("@") Then a.Name = a.Name.Substring(1)
                    If a.Name = "" Then a.Name = Nothing
                    args.Add(a)
                End While
            Catch e As SqlError
                Message(e, False)
                Do While Not r.EOF AndAlso r.B(r.Pos) <> &H80 AndAlso r.B(r.Pos) <> &HFF : r.Pos += 1 : Loop
            End Try
            If Not HadError Then
                ProcName = name
                Sess.Depth = 0
                Dim rc As Integer? = Nothing
                If name.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase) Then
                    ' The second argument, the parameter declaration string, is skipped unread,
                    ' and the types come only from each parameter's TDS type info. SQL Server
                    ' parses the declarations and checks each argument against them.
                    If Sess.ExecSql(If(args.Count > 0, CStr(args(0).Value), ""), args.Skip(2).ToList()) Then rc = 0
                Else
                    rc = Sess.CallProc(name, args)
                End If
                If rc.HasValue Then
                    W.U8(&H79) : W.I32(rc.Value)
                    For i = 0 To args.Count - 1
                        Dim a = args(i)
                        If Not a.IsOut Then Continue For
                        Dim t = a.TT.ForOutput()
                        W.U8(&HAC) : W.U16(i) : W.BVar("@" & a.Name) : W.U8(1) : W.I32(0) : W.U16(0)
                        W.TypeInfo(t) : W.Value(t, a.Value)
                    Next
                End If
                ProcName = Nothing
            End If
            Dim more = Not r.EOF
            If more Then r.Pos += 1
            W.Done(&HFE, If(HadError, 2, 0) Or If(more, 1, 0), 0, 0)
        Loop
    End Sub

    Private Sub Bulk(r As TdsReader)
        Dim names As New List(Of String), types As New List(Of TType), rows As New List(Of Object())
        Try
            If r.U8() <> &H81 Then Throw New SqlError(4804, "The bulk load data did not start with column metadata.")
            Dim n = r.U16()
            For i = 1 To n
                r.I32() : r.U16()
                Dim t = r.TypeInfo()
                If t.Size = -2 Then
                    Dim parts = r.U8()
                    For p = 1 To parts : r.Pos += r.U16() * 2 : Next
                End If
                types.Add(t) : names.Add(r.BVar())
            Next
            While Not r.EOF
                Dim tok = r.U8()
                If tok <> &HD1 Then Exit While
                rows.Add(types.Select(Function(t) SqlType.ToDb(r.Value(t))).ToArray())
            End While
            Sess.Depth = 0
            Dim count = Sess.BulkInsert(names, rows)
            W.Done(&HFD, &H10, 0, count)
        Catch e As SqlError
            Message(e, False)
            W.Done(&HFD, 2, 0, 0)
        End Try
    End Sub

    Private Sub Tm(r As TdsReader)
        r.SkipAllHeaders()
        Dim req = r.U16()
        Dim desc = BitConverter.GetBytes(TranId)
        Try
            ' Only begin, commit and rollback requests act. Any other request, such as a savepoint
            ' or a distributed-transaction request, gets a plain DONE with nothing done. The begin
            ' request's isolation level and transaction name are not read. SQL Server acts on all
            ' of these.
            Select Case req
                Case 5
                    Sess.BeginTran()
                    TranId += 1 : desc = BitConverter.GetBytes(TranId)
                    W.EnvChange(8, desc, New Byte() {}, False)
                Case 7
                    Sess.CommitTran()
                    W.EnvChange(9, New Byte() {}, desc, False)
                Case 8
                    Sess.RollbackTran()
                    W.EnvChange(10, New Byte() {}, desc, False)
            End Select
            W.Done(&HFD, 0, 0, 0)
        Catch e As SqlError
            Message(e, False)
            W.Done(&HFD, 2, 0, 0)
        End Try
    End Sub

    Public Sub Rows(names As String(), types As SqlType(), rows As List(Of Object())) Implements IResults.Rows
        Dim tt = Enumerable.Range(0, names.Length).Select(Function(i) TType.ForColumn(types(i), rows, i)).ToArray()
        W.U8(&H81) : W.U16(names.Length)
        For i = 0 To names.Length - 1
            ' Every column gets user type 0 and the same flags, so each one is marked nullable.
            ' SQL Server reports each column's own nullability and identity flags.
            W.I32(0) : W.U16(&H9) : W.TypeInfo(tt(i)) : W.BVar(names(i))
        Next
        For Each row In rows
            W.U8(&HD1)
            For i = 0 To names.Length - 1 : W.Value(tt(i), row(i)) : Next
        Next
    End Sub

    Public Sub Done(count As Long, counted As Boolean, curCmd As Integer) Implements IResults.Done
        W.Done(If(Sess.Depth > 0, &HFF, &HFD), 1 Or If(counted, &H10, 0), curCmd, count)
    End Sub

    Public Sub Message(e As SqlError, info As Boolean) Implements IResults.Message
        If Not info AndAlso e.Severity > 10 Then HadError = True
        W.Message(e, info, ProcName)
    End Sub
End Class
