' Stand-in for Microsoft SQL Server, which can't be had on these machines. It speaks enough of the
' TDS protocol (7.4, no encryption) for the program's own client, System.Data.SqlClient, and hands
' every statement to PostgreSQL, which does the real work. Each SQL Server database bridelia_<code>
' is one PostgreSQL schema; the login's Initial Catalog picks it, and a SQL Server login is checked
' by opening the PostgreSQL connection with that user and password.
'
' Start: TdsServer --postgres "<Npgsql connection string>" --schema <bridelia.sql>
'                  [--listen 127.0.0.1] [--port 1433] bridelia_<code> [bridelia_<code> ...]
' Each database named on the command line gets its schema created from the schema file if missing.
Imports System.Buffers.Binary
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports Npgsql
Imports NpgsqlTypes

Module TdsServer

    Private BaseConnection As String

    Sub Main(args As String())
        Dim listen As String = "127.0.0.1"
        Dim port As Integer = 1433
        Dim schemaFile As String = Nothing
        Dim databases As New List(Of String)
        Dim i As Integer = 0
        While i < args.Length
            Select Case args(i)
                Case "--postgres" : i += 1 : BaseConnection = args(i)
                Case "--schema" : i += 1 : schemaFile = args(i)
                Case "--listen" : i += 1 : listen = args(i)
                Case "--port" : i += 1 : port = Integer.Parse(args(i))
                Case Else : databases.Add(args(i))
            End Select
            i += 1
        End While
        If BaseConnection Is Nothing OrElse schemaFile Is Nothing Then
            Console.Error.WriteLine("usage: TdsServer --postgres <connection string> --schema <file> [--listen ip] [--port n] bridelia_<code>...")
            Environment.Exit(2)
        End If
        Dim schemaSql As String = File.ReadAllText(schemaFile)
        Using cn As New NpgsqlConnection(BaseConnection)
            cn.Open()
            For Each db As String In databases
                Using cmd As New NpgsqlCommand("CREATE SCHEMA IF NOT EXISTS " & SchemaName(db) & "; SET search_path TO " & SchemaName(db) & "; " & schemaSql, cn)
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Using
        Dim listener As New TcpListener(IPAddress.Parse(listen), port)
        listener.Start()
        Console.WriteLine("TdsServer listening on {0}:{1}", listen, port)
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Dim worker As New Thread(Sub() Serve(client)) With {.IsBackground = True}
            worker.Start()
        Loop
    End Sub

    ''' <summary>A SQL Server database name as the PostgreSQL schema that holds it.</summary>
    Private Function SchemaName(db As String) As String
        Dim name As String = db.Trim.ToLowerInvariant
        If Not Text.RegularExpressions.Regex.IsMatch(name, "^[a-z_][a-z0-9_]*$") Then Throw New ArgumentException("invalid database name " & db)
        Return name
    End Function

    Private Sub Serve(client As TcpClient)
        Dim session As New Session(client.GetStream())
        Try
            session.Run()
        Catch ex As Exception
            Console.Error.WriteLine("connection ended: " & ex.Message)
        Finally
            session.Close()
            client.Close()
        End Try
    End Sub

    ''' <summary>One client connection and its PostgreSQL connection.</summary>
    Private Class Session
        Private ReadOnly Net As Stream
        Private Pg As NpgsqlConnection
        Private PacketSize As Integer = 4096
        Private ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}

        Public Sub New(stream As Stream)
            Net = stream
        End Sub

        Public Sub Close()
            If Pg IsNot Nothing Then Pg.Dispose()
        End Sub

        Public Sub Run()
            Do
                Dim type As Byte
                Dim message As Byte() = ReadMessage(type)
                If message Is Nothing Then Return
                Select Case type
                    Case &H12 : Send(PreLoginReply())
                    Case &H10 : If Not Login(message) Then Return
                    Case &H1 : Send(Execute(Encoding.Unicode.GetString(message.AsSpan(SkipHeaders(message))), Nothing, False))
                    Case &H3 : Send(Rpc(message))
                    ' An attention is answered at once with the attention flag. Each request runs
                    ' to completion before the next read, so nothing is ever cancelled, whereas
                    ' SQL Server stops the running batch.
                    Case &H6 : Send(Done(&HFD, &H20, 0))
                    ' Other request types get error 50000 and the session goes on. Among them are
                    ' transaction manager requests, so SqlConnection.BeginTransaction fails here,
                    ' while SQL Server starts the transaction.
                    Case Else : Send(ErrorReply(50000, 16, "unsupported request " & type, False))
                End Select
            Loop
        End Sub

        ''' <summary>Reads packets up to the end of one message; Nothing when the client has gone.</summary>
        Private Function ReadMessage(ByRef type As Byte) As Byte()
            Dim body As New MemoryStream
            Do
                Dim header(7) As Byte
                If Not ReadFully(header) Then Return Nothing
                type = header(0)
                Dim length As Integer = BinaryPrimitives.ReadUInt16BigEndian(header.AsSpan(2))
                Dim data(length - 9) As Byte
                If Not ReadFully(data) Then Return Nothing
                body.Write(data, 0, data.Length)
                If (header(1) And 1) = 1 Then Return body.ToArray()
            Loop
        End Function

        Private Function ReadFully(buffer As Byte()) As Boolean
            Dim read As Integer = 0
            While read < buffer.Length
                Dim n As Integer = Net.Read(buffer, read, buffer.Length - read)
                If n = 0 Then Return False
                read += n
            End While
            Return True
        End Function

        ''' <summary>Sends one reply message as tabular-result packets of the agreed size.</summary>
        Private Sub Send(reply As Byte())
            Dim offset As Integer = 0
            Dim packetId As Byte = 1
            Do
                Dim chunk As Integer = Math.Min(PacketSize - 8, reply.Length - offset)
                Dim last As Boolean = offset + chunk >= reply.Length
                Dim packet(chunk + 7) As Byte
                packet(0) = &H4
                packet(1) = If(last, CByte(1), CByte(0))
                BinaryPrimitives.WriteUInt16BigEndian(packet.AsSpan(2), CUShort(chunk + 8))
                packet(6) = packetId
                Buffer.BlockCopy(reply, offset, packet, 8, chunk)
                Net.Write(packet, 0, packet.Length)
                offset += chunk
                packetId = CByte((packetId + 1) Mod 256)
                If last Then Exit Do
            Loop
            Net.Flush()
        End Sub

        Private Function PreLoginReply() As Byte()
            ' VERSION, ENCRYPTION (not supported), INSTOPT, THREADID, MARS, then the terminator.
            Dim options As Byte()() = {New Byte() {16, 0, 0, 0, 0, 0}, New Byte() {2}, New Byte() {0}, New Byte() {0, 0, 0, 0}, New Byte() {0}}
            Dim w As New MemoryStream
            Dim offset As Integer = options.Length * 5 + 1
            For t As Integer = 0 To options.Length - 1
                w.WriteByte(CByte(t))
                w.WriteByte(CByte(offset >> 8)) : w.WriteByte(CByte(offset And &HFF))
                w.WriteByte(0) : w.WriteByte(CByte(options(t).Length))
                offset += options(t).Length
            Next
            w.WriteByte(&HFF)
            For Each o As Byte() In options
                w.Write(o, 0, o.Length)
            Next
            Return w.ToArray()
        End Function

        Private Function Login(m As Byte()) As Boolean
            Dim field = Function(at As Integer) As String
                            Dim offset As Integer = BitConverter.ToUInt16(m, at)
                            Dim chars As Integer = BitConverter.ToUInt16(m, at + 2)
                            Return Encoding.Unicode.GetString(m, offset, chars * 2)
                        End Function
            Dim requested As Integer = BitConverter.ToInt32(m, 8)
            If requested >= 512 AndAlso requested <= 32767 Then PacketSize = requested
            Dim user As String = field(40)
            Dim pwOffset As Integer = BitConverter.ToUInt16(m, 44)
            Dim pw(BitConverter.ToUInt16(m, 46) * 2 - 1) As Byte
            For k As Integer = 0 To pw.Length - 1
                Dim b As Integer = m(pwOffset + k) Xor &HA5
                pw(k) = CByte(((b << 4) Or (b >> 4)) And &HFF)
            Next
            Dim database As String = field(68)
            Dim builder As New NpgsqlConnectionStringBuilder(BaseConnection) With {
                .Username = user, .Password = Encoding.Unicode.GetString(pw), .Pooling = False}
            Try
                Pg = New NpgsqlConnection(builder.ConnectionString)
                Pg.Open()
            Catch ex As Exception
                Send(ErrorReply(18456, 14, "Login failed for user '" & user & "'.", False))
                Return False
            End Try
            Dim schema As String = Nothing
            Try
                schema = SchemaName(database)
                Using cmd As New NpgsqlCommand("SELECT count(*) FROM pg_namespace WHERE nspname = @name", Pg)
                    cmd.Parameters.AddWithValue("name", schema)
                    If CLng(cmd.ExecuteScalar()) = 0 Then schema = Nothing
                End Using
            Catch ex As ArgumentException
            End Try
            If schema Is Nothing Then
                Send(ErrorReply(4060, 11, "Cannot open database """ & database & """ requested by the login. The login failed.", False))
                Return False
            End If
            Using cmd As New NpgsqlCommand("SET search_path TO " & schema & "; SET DateStyle TO 'ISO, MDY'", Pg)
                cmd.ExecuteNonQuery()
            End Using
            Dim w As New MemoryStream
            EnvChange(w, 1, BVarChar(database), BVarChar("master"))
            EnvChange(w, 7, New Byte() {5}.Concat(Collation).ToArray(), New Byte() {0})
            EnvChange(w, 4, BVarChar(PacketSize.ToString), BVarChar(PacketSize.ToString))
            Dim ack As New MemoryStream
            ack.WriteByte(1)
            ack.Write({&H74, 0, 0, 4}, 0, 4)
            Dim prog As Byte() = BVarChar("Microsoft SQL Server")
            ack.Write(prog, 0, prog.Length)
            ack.Write({11, 0, 0, 0}, 0, 4)
            w.WriteByte(&HAD)
            WriteUInt16(w, CInt(ack.Length))
            ack.WriteTo(w)
            Dim d As Byte() = Done(&HFD, 0, 0)
            w.Write(d, 0, d.Length)
            Send(w.ToArray())
            Return True
        End Function

        Private Sub EnvChange(w As Stream, type As Byte, newValue As Byte(), oldValue As Byte())
            w.WriteByte(&HE3)
            WriteUInt16(w, 1 + newValue.Length + oldValue.Length)
            w.WriteByte(type)
            w.Write(newValue, 0, newValue.Length)
            w.Write(oldValue, 0, oldValue.Length)
        End Sub

        ''' <summary>The length of ALL_HEADERS at the start of a batch or RPC request.</summary>
        Private Shared Function SkipHeaders(m As Byte()) As Integer
            If m.Length < 4 Then Return 0
            Dim total As Integer = BitConverter.ToInt32(m, 0)
            Return If(total >= 4 AndAlso total <= m.Length, total, 0)
        End Function

        ''' <summary>sp_executesql: the statement, its declarations, then the named values.</summary>
        Private Function Rpc(m As Byte()) As Byte()
            Dim pos As Integer = SkipHeaders(m)
            Dim nameLength As Integer = BitConverter.ToUInt16(m, pos) : pos += 2
            Dim procId As Integer = -1
            If nameLength = &HFFFF Then
                procId = BitConverter.ToUInt16(m, pos) : pos += 2
            Else
                pos += nameLength * 2
            End If
            pos += 2
            ' A call by name, even to sp_executesql, leaves procId at -1. So only the id form
            ' runs, and every other procedure gets 2812, whereas SQL Server runs named procedures
            ' and its other special procedures.
            If procId <> 10 Then Return ErrorReply(2812, 16, "Only sp_executesql is supported.", True)
            Dim values As New List(Of KeyValuePair(Of String, Object))
            While pos < m.Length AndAlso m(pos) <> &HFF AndAlso m(pos) <> &HFE
                Dim nameChars As Integer = m(pos) : pos += 1
                Dim name As String = Encoding.Unicode.GetString(m, pos, nameChars * 2) : pos += nameChars * 2
                pos += 1
                values.Add(New KeyValuePair(Of String, Object)(name, ReadValue(m, pos)))
            End While
            If values.Count = 0 Then Return ErrorReply(8144, 16, "No statement was given.", True)
            Dim parameters As New List(Of NpgsqlParameter)
            ' The declarations in the second value are ignored. Types come from the values sent,
            ' and strings go as Unknown for PostgreSQL to infer, whereas SQL Server converts each
            ' value to its declared type.
            For k As Integer = 2 To values.Count - 1
                Dim p As New NpgsqlParameter(values(k).Key.TrimStart("@"c), values(k).Value)
                If TypeOf values(k).Value Is String Then p.NpgsqlDbType = NpgsqlDbType.Unknown
                If values(k).Value Is Nothing Then p.Value = DBNull.Value
                parameters.Add(p)
            Next
            Return Execute(CStr(values(0).Value), parameters, True)
        End Function

        ''' <summary>Reads one parameter value of the types the client sends.</summary>
        Private Shared Function ReadValue(m As Byte(), ByRef pos As Integer) As Object
            Dim type As Byte = m(pos) : pos += 1
            Select Case type
                Case &HE7, &HEF, &HA7, &HAF ' NVARCHAR, NCHAR, VARCHAR, CHAR
                    Dim maxLength As Integer = BitConverter.ToUInt16(m, pos) : pos += 2 + 5
                    ' VARCHAR and CHAR are read as Latin-1 whatever collation was skipped just
                    ' before, while SQL Server decodes them with that collation's code page.
                    Dim enc As Encoding = If(type = &HE7 OrElse type = &HEF, Encoding.Unicode, Encoding.Latin1)
                    If maxLength = &HFFFF Then
                        Dim total As ULong = BitConverter.ToUInt64(m, pos) : pos += 8
                        If total = ULong.MaxValue Then Return Nothing
                        Dim data As New MemoryStream
                        Do
                            Dim chunk As Integer = BitConverter.ToInt32(m, pos) : pos += 4
                            If chunk = 0 Then Exit Do
                            data.Write(m, pos, chunk) : pos += chunk
                        Loop
                        Return enc.GetString(data.ToArray())
                    End If
                    Dim length As Integer = BitConverter.ToUInt16(m, pos) : pos += 2
                    If length = &HFFFF Then Return Nothing
                    Dim s As String = enc.GetString(m, pos, length) : pos += length
                    Return s
                Case &H26, &H68, &H6D ' INTN, BITN, FLTN
                    pos += 1
                    Dim length As Integer = m(pos) : pos += 1
                    Dim start As Integer = pos : pos += length
                    If length = 0 Then Return Nothing
                    If type = &H68 Then Return m(start) <> 0
                    If type = &H6D Then Return If(length = 8, BitConverter.ToDouble(m, start), CDbl(BitConverter.ToSingle(m, start)))
                    Select Case length
                        Case 1 : Return CInt(m(start))
                        Case 2 : Return CInt(BitConverter.ToInt16(m, start))
                        Case 4 : Return BitConverter.ToInt32(m, start)
                        Case Else : Return BitConverter.ToInt64(m, start)
                    End Select
                Case Else
                    ' Other types, such as dates, decimals, binary or GUIDs, throw here. The
                    ' exception leaves Run and ends the connection, whereas SQL Server accepts
                    ' them.
                    Throw New NotSupportedException("parameter type " & type)
            End Select
        End Function

        ''' <summary>Runs T-SQL on PostgreSQL and answers with its result sets and row counts.</summary>
        Private Function Execute(sql As String, parameters As List(Of NpgsqlParameter), isRpc As Boolean) As Byte()
            Dim w As New MemoryStream
            Try
                Using cmd As New NpgsqlCommand(Translate(sql), Pg)
                    If parameters IsNot Nothing Then cmd.Parameters.AddRange(parameters.ToArray())
                    Using reader As NpgsqlDataReader = cmd.ExecuteReader()
                        Do
                            Dim count As Long = 0
                            If reader.FieldCount > 0 Then
                                WriteColumns(w, reader)
                                While reader.Read()
                                    WriteRow(w, reader)
                                    count += 1
                                End While
                            Else
                                count = Math.Max(reader.RecordsAffected, 0)
                            End If
                            Dim more As Boolean = reader.NextResult()
                            Dim d As Byte() = Done(If(isRpc, CByte(&HFF), CByte(&HFD)), If(more, &H11, &H10), count)
                            w.Write(d, 0, d.Length)
                            If Not more Then Exit Do
                        Loop
                    End Using
                End Using
            Catch ex As PostgresException
                ' Only PostgreSQL's undefined-table state becomes a SQL Server number (208); every
                ' other failure is 50000 with PostgreSQL's own text. Result sets written before
                ' the failure are dropped, while SQL Server sends them ahead of the error.
                Return ErrorReply(If(ex.SqlState = "42P01", 208, 50000), 16, ex.MessageText, isRpc)
            Catch ex As Exception
                Return ErrorReply(50000, 16, ex.Message, isRpc)
            End Try
            If isRpc Then
                w.WriteByte(&H79)
                w.Write(BitConverter.GetBytes(0), 0, 4)
                Dim d As Byte() = Done(&HFE, 0, 0)
                w.Write(d, 0, d.Length)
            End If
            Return w.ToArray()
        End Function

        ''' <summary>
        ''' T-SQL to PostgreSQL, only as far as the program needs: [names] lose their brackets,
        ''' [db].[dbo].[table] becomes schema.table, and N'..' a plain literal.
        ''' </summary>
        Public Shared Function Translate(sql As String) As String
            Dim sb As New StringBuilder
            Dim i As Integer = 0
            ' All other T-SQL passes through as written, so syntax PostgreSQL lacks, such as TOP
            ' or GETDATE(), fails here where SQL Server runs it.
            While i < sql.Length
                Dim c As Char = sql(i)
                If c = "'"c Then
                    Dim close As Integer = i + 1
                    While close < sql.Length
                        If sql(close) = "'"c Then
                            If close + 1 < sql.Length AndAlso sql(close + 1) = "'"c Then close += 2 : Continue While
                            Exit While
                        End If
                        close += 1
                    End While
                    sb.Append(sql, i, Math.Min(close, sql.Length - 1) - i + 1)
                    i = close + 1
                ElseIf (c = "N"c OrElse c = "n"c) AndAlso i + 1 < sql.Length AndAlso sql(i + 1) = "'"c AndAlso (i = 0 OrElse Not (Char.IsLetterOrDigit(sql(i - 1)) OrElse sql(i - 1) = "_"c)) Then
                    i += 1
                ElseIf c = "["c Then
                    Dim name As New StringBuilder
                    i += 1
                    While i < sql.Length
                        If sql(i) = "]"c Then
                            If i + 1 < sql.Length AndAlso sql(i + 1) = "]"c Then name.Append("]"c) : i += 2 : Continue While
                            Exit While
                        End If
                        name.Append(sql(i)) : i += 1
                    End While
                    i += 1
                    If String.Equals(name.ToString, "dbo", StringComparison.OrdinalIgnoreCase) AndAlso sb.Length > 0 AndAlso sb(sb.Length - 1) = "."c AndAlso i < sql.Length AndAlso sql(i) = "."c Then
                        i += 1
                    Else
                        sb.Append(name.ToString)
                    End If
                Else
                    sb.Append(c) : i += 1
                End If
            End While
            Return sb.ToString
        End Function

        Private Enum Kind
            Int
            Text
            DateTime
            Float
            Bit
        End Enum

        Private Shared Function KindOf(t As Type) As Kind
            If t Is GetType(Integer) OrElse t Is GetType(Long) OrElse t Is GetType(Short) Then Return Kind.Int
            If t Is GetType(Date) OrElse t Is GetType(DateTimeOffset) Then Return Kind.DateTime
            If t Is GetType(Double) OrElse t Is GetType(Single) OrElse t Is GetType(Decimal) Then Return Kind.Float
            If t Is GetType(Boolean) Then Return Kind.Bit
            Return Kind.Text
        End Function

        Private Sub WriteColumns(w As Stream, reader As NpgsqlDataReader)
            w.WriteByte(&H81)
            WriteUInt16(w, reader.FieldCount)
            For c As Integer = 0 To reader.FieldCount - 1
                ' User type 0 and flags 1 mark every column nullable whatever its definition,
                ' unlike SQL Server, which reports each column's real nullability.
                w.Write({0, 0, 0, 0}, 0, 4)
                WriteUInt16(w, 1)
                Select Case KindOf(reader.GetFieldType(c))
                    ' Every integer goes out as an 8-byte INTN and every decimal as an 8-byte
                    ' float. So SqlDataReader yields Int64 and Double where SQL Server's int and
                    ' decimal columns give Int32 and Decimal.
                    Case Kind.Int : w.WriteByte(&H26) : w.WriteByte(8)
                    Case Kind.DateTime : w.WriteByte(&H6F) : w.WriteByte(8)
                    Case Kind.Float : w.WriteByte(&H6D) : w.WriteByte(8)
                    Case Kind.Bit : w.WriteByte(&H68) : w.WriteByte(1)
                    Case Else
                        w.WriteByte(&HE7) : WriteUInt16(w, &HFFFF) : w.Write(Collation, 0, 5)
                End Select
                ' Names are upper-cased, while SQL Server returns them as the query or table
                ' spells them.
                Dim name As Byte() = BVarChar(reader.GetName(c).ToUpperInvariant)
                w.Write(name, 0, name.Length)
            Next
        End Sub

        Private Sub WriteRow(w As Stream, reader As NpgsqlDataReader)
            w.WriteByte(&HD1)
            For c As Integer = 0 To reader.FieldCount - 1
                Dim kind As Kind = KindOf(reader.GetFieldType(c))
                If reader.IsDBNull(c) Then
                    If kind = Kind.Text Then
                        w.Write(BitConverter.GetBytes(ULong.MaxValue), 0, 8)
                    Else
                        w.WriteByte(0)
                    End If
                    Continue For
                End If
                Select Case kind
                    Case Kind.Int
                        w.WriteByte(8) : w.Write(BitConverter.GetBytes(Convert.ToInt64(reader.GetValue(c))), 0, 8)
                    Case Kind.Float
                        w.WriteByte(8) : w.Write(BitConverter.GetBytes(Convert.ToDouble(reader.GetValue(c))), 0, 8)
                    Case Kind.Bit
                        w.WriteByte(1) : w.WriteByte(If(reader.GetBoolean(c), CByte(1), CByte(0)))
                    Case Kind.DateTime
                        Dim d As Date = reader.GetDateTime(c)
                        Dim days As Integer = CInt((d.Date - New Date(1900, 1, 1)).TotalDays)
                        Dim ticks As UInteger = CUInt(Math.Round(d.TimeOfDay.TotalMilliseconds * 0.3))
                        w.WriteByte(8) : w.Write(BitConverter.GetBytes(days), 0, 4) : w.Write(BitConverter.GetBytes(ticks), 0, 4)
                    Case Else
                        Dim data As Byte() = Encoding.Unicode.GetBytes(Convert.ToString(reader.GetValue(c), Globalization.CultureInfo.InvariantCulture))
                        w.Write(BitConverter.GetBytes(CULng(data.Length)), 0, 8)
                        If data.Length > 0 Then
                            w.Write(BitConverter.GetBytes(data.Length), 0, 4)
                            w.Write(data, 0, data.Length)
                        End If
                        w.Write(BitConverter.GetBytes(0), 0, 4)
                End Select
            Next
        End Sub

        Private Shared Function Done(token As Byte, status As Integer, count As Long) As Byte()
            Dim b(12) As Byte
            b(0) = token
            BitConverter.GetBytes(CUShort(status)).CopyTo(b, 1)
            BitConverter.GetBytes(count).CopyTo(b, 5)
            Return b
        End Function

        Private Function ErrorReply(number As Integer, severity As Byte, text As String, isRpc As Boolean) As Byte()
            Dim body As New MemoryStream
            body.Write(BitConverter.GetBytes(number), 0, 4)
            body.WriteByte(1) : body.WriteByte(severity)
            WriteUInt16(body, text.Length)
            Dim t As Byte() = Encoding.Unicode.GetBytes(text)
            body.Write(t, 0, t.Length)
            Dim server As Byte() = BVarChar("TdsServer")
            body.Write(server, 0, server.Length)
            body.WriteByte(0)
            ' The line number is always 1 and the procedure name empty, where SQL Server reports
            ' the line of the failing statement.
            body.Write(BitConverter.GetBytes(1), 0, 4)
            Dim w As New MemoryStream
            w.WriteByte(&HAA)
            WriteUInt16(w, CInt(body.Length))
            body.WriteTo(w)
            Dim d As Byte() = Done(If(isRpc, CByte(&HFE), CByte(&HFD)), 2, 0)
            w.Write(d, 0, d.Length)
            Return w.ToArray()
        End Function

        Private Shared Function BVarChar(s As String) As Byte()
            Return New Byte() {CByte(s.Length)}.Concat(Encoding.Unicode.GetBytes(s)).ToArray()
        End Function

        Private Shared Sub WriteUInt16(w As Stream, value As Integer)
            w.WriteByte(CByte(value And &HFF))
            w.WriteByte(CByte((value >> 8) And &HFF))
        End Sub
    End Class
End Module
