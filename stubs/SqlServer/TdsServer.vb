' Stand-in for SQL Server (not to be had here): a small TDS 7.4 front end on a loopback port. It
' accepts the pre-login and login that SqlClient sends (no encryption), logs in to PostgreSQL with
' the same user, password and database, and hands every SQL batch and sp_executesql call, put into
' PostgreSQL's dialect by TSqlToPostgres, to PostgreSQL. Rows, row counts and errors go back as
' TDS tokens.
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports Npgsql
Imports NpgsqlTypes

Module modMain
    ''' <summary>Argument: [port], default 14330. PostgreSQL is expected on 127.0.0.1:5432.</summary>
    Sub Main(ByVal args() As String)
        Dim port As Integer = If(args.Length > 0, Integer.Parse(args(0)), 14330)
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("SQL Server stand-in listening on 127.0.0.1," & port)
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Dim session As New TdsSession(client)
            Dim t As New Thread(AddressOf session.Run) With {.IsBackground = True}
            t.Start()
        Loop
    End Sub
End Module

Public Class TdsSession
    Private Const PacketSize As Integer = 4096
    ' Latin1_General, case-insensitive, accent-sensitive (LCID 0x0409, sort id 52).
    Private Shared ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}
    Private Shared ReadOnly PreparedDatabases As New HashSet(Of String)

    Private ReadOnly client As TcpClient
    Private ReadOnly stream As NetworkStream
    Private pg As NpgsqlConnection

    Public Sub New(ByVal tcpClient As TcpClient)
        client = tcpClient
        stream = tcpClient.GetStream()
    End Sub

    Public Sub Run()
        Try
            Do
                Dim type As Byte
                Dim payload As Byte() = ReadMessage(type)
                If payload Is Nothing Then Exit Do
                Select Case type
                    Case &H12 : SendPreLoginResponse()
                    Case &H10 : If Not Login(payload) Then Exit Do
                    Case &H1 : Execute(ReadBatch(payload), Nothing)
                    Case &H3
                        Dim parameters As New List(Of KeyValuePair(Of String, Object))
                        Dim sql As String = ReadRpc(payload, parameters)
                        Execute(sql, parameters, True)
                    ' Only pre-login, login, SQL batch and RPC messages are served. Any other type
                    ' gets error 50000 here, unlike SQL Server, which handles them; this includes
                    ' the attention message that cancels a command and the transaction manager
                    ' request that SqlClient sends for BeginTransaction.
                    Case Else : SendTokens(ErrorToken(50000, "TDS-Nachricht " & type & " wird nicht unterstützt.", 16), Done(&HFD, 2, 0, 0))
                End Select
            Loop
        Catch ex As IOException
        Catch ex As Exception
            Console.Error.WriteLine(ex)
        Finally
            If pg IsNot Nothing Then pg.Dispose()
            client.Close()
        End Try
    End Sub

#Region "Packets"
    ''' <summary>Reads the packets of one message up to the one marked end of message.</summary>
    Private Function ReadMessage(ByRef type As Byte) As Byte()
        Dim message As New MemoryStream
        Do
            Dim header As Byte() = ReadExactly(8)
            If header Is Nothing Then Return Nothing
            type = header(0)
            Dim length As Integer = header(2) * 256 + header(3)
            Dim body As Byte() = ReadExactly(length - 8)
            If body Is Nothing Then Return Nothing
            message.Write(body, 0, body.Length)
            If (header(1) And 1) = 1 Then Return message.ToArray()
        Loop
    End Function

    Private Function ReadExactly(ByVal count As Integer) As Byte()
        Dim buffer(count - 1) As Byte
        Dim read As Integer = 0
        While read < count
            Dim n As Integer = stream.Read(buffer, read, count - read)
            If n = 0 Then Return Nothing
            read += n
        End While
        Return buffer
    End Function

    ''' <summary>Sends the tokens as one tabular result (type 4), split into packets.</summary>
    Private Sub SendTokens(ByVal ParamArray tokens As Byte()())
        Dim all As New MemoryStream
        For Each t In tokens
            all.Write(t, 0, t.Length)
        Next
        Dim data As Byte() = all.ToArray()
        Dim offset As Integer = 0
        Dim packetId As Byte = 1
        Do
            Dim size As Integer = Math.Min(PacketSize - 8, data.Length - offset)
            Dim last As Boolean = offset + size >= data.Length
            Dim packet(size + 7) As Byte
            packet(0) = 4
            packet(1) = CByte(If(last, 1, 0))
            packet(2) = CByte((size + 8) >> 8)
            packet(3) = CByte((size + 8) And &HFF)
            packet(6) = packetId
            Array.Copy(data, offset, packet, 8, size)
            stream.Write(packet, 0, packet.Length)
            offset += size
            packetId = CByte((packetId + 1) And &HFF)
            If last Then Exit Do
        Loop
    End Sub
#End Region

#Region "Login"
    Private Sub SendPreLoginResponse()
        ' Options: version, encryption (2 = not supported), instance (0 = matched), thread id, MARS off.
        Dim options As Byte()() = {New Byte() {15, 0, 7, &HD0, 0, 0}, New Byte() {2}, New Byte() {0}, New Byte() {}, New Byte() {0}}
        Dim w As New TokenWriter
        Dim offset As Integer = options.Length * 5 + 1
        For i As Integer = 0 To options.Length - 1
            w.Byte1(CByte(i))
            w.Raw(New Byte() {CByte(offset >> 8), CByte(offset And &HFF), 0, CByte(options(i).Length)})
            offset += options(i).Length
        Next
        w.Byte1(&HFF)
        For Each o In options
            w.Raw(o)
        Next
        SendTokens(w.ToArray())
    End Sub

    Private Function Login(ByVal p As Byte()) As Boolean
        Dim user As String = LoginString(p, 40)
        Dim database As String = LoginString(p, 68)
        Dim password As Byte() = LoginBytes(p, 44)
        For i As Integer = 0 To password.Length - 1
            Dim b As Integer = password(i) Xor &HA5
            password(i) = CByte(((b And &HF) << 4) Or (b >> 4))
        Next
        If database = "" Then database = user
        Try
            Dim csb As New NpgsqlConnectionStringBuilder With {.Host = "127.0.0.1", .Port = 5432, .Username = user, .Password = Encoding.Unicode.GetString(password), .Database = database, .Pooling = False}
            pg = New NpgsqlConnection(csb.ConnectionString)
            pg.Open()
            PrepareDatabase(database)
            Using cmd As New NpgsqlCommand("SET DateStyle = 'German, DMY'; SET search_path = public, sys", pg)
                cmd.ExecuteNonQuery()
            End Using
        Catch ex As Exception
            Console.Error.WriteLine("Login of " & user & " failed: " & ex.Message)
            SendTokens(ErrorToken(18456, "Login failed for user '" & user & "'.", 14), Done(&HFD, 2, 0, 0))
            Return False
        End Try
        Dim ack As New TokenWriter
        ack.Byte1(1)
        ack.Raw(New Byte() {&H74, 0, 0, 4})
        ack.BVarChar("Microsoft SQL Server")
        ack.Raw(New Byte() {15, 0, 7, &HD0})
        ' The packet size announced is always 4096, whatever the login asked for, and the old
        ' database is always reported as master. SQL Server honours the packet size that the
        ' client requests.
        SendTokens(EnvChange(1, database, "master"), EnvChange(2, "us_english", ""), EnvChange(4, PacketSize.ToString(), PacketSize.ToString()),
                   CollationEnvChange(), Token(&HAD, ack.ToArray()), Done(&HFD, 0, 0, 0))
        Return True
    End Function

    ''' <summary>Creates once per database the catalog views that the SQL Server catalog queries need.</summary>
    Private Sub PrepareDatabase(ByVal database As String)
        SyncLock PreparedDatabases
            If PreparedDatabases.Contains(database) Then Return
            ' These views carry far fewer columns than SQL Server's catalog views; sys.columns
            ' here has only name and object_id.
            Using cmd As New NpgsqlCommand(
                "CREATE EXTENSION IF NOT EXISTS citext; CREATE SCHEMA IF NOT EXISTS sys; " &
                "CREATE OR REPLACE VIEW sys.columns AS SELECT attname::citext AS name, attrelid::int AS object_id FROM pg_attribute WHERE attnum > 0 AND NOT attisdropped; " &
                "CREATE OR REPLACE VIEW sys.information_schema_tables AS SELECT table_catalog::citext, table_schema::citext, table_name::citext, table_type::citext FROM information_schema.tables; " &
                "CREATE OR REPLACE FUNCTION sys.object_id(text) RETURNS int LANGUAGE sql AS $$ SELECT to_regclass(lower($1))::oid::int $$", pg)
                cmd.ExecuteNonQuery()
            End Using
            PreparedDatabases.Add(database)
        End SyncLock
    End Sub

    Private Shared Function LoginBytes(ByVal p As Byte(), ByVal pos As Integer) As Byte()
        Dim offset As Integer = BitConverter.ToUInt16(p, pos)
        Dim length As Integer = BitConverter.ToUInt16(p, pos + 2) * 2
        Dim result(length - 1) As Byte
        Array.Copy(p, offset, result, 0, length)
        Return result
    End Function

    Private Shared Function LoginString(ByVal p As Byte(), ByVal pos As Integer) As String
        Return Encoding.Unicode.GetString(LoginBytes(p, pos))
    End Function
#End Region

#Region "Requests"
    Private Shared Function ReadBatch(ByVal p As Byte()) As String
        Dim headers As Integer = BitConverter.ToInt32(p, 0)
        Return Encoding.Unicode.GetString(p, headers, p.Length - headers)
    End Function

    ''' <summary>Reads an sp_executesql call: the statement, the declarations, then the values.</summary>
    Private Shared Function ReadRpc(ByVal p As Byte(), ByVal parameters As List(Of KeyValuePair(Of String, Object))) As String
        ' Any procedure is read as sp_executesql. The leading headers, the procedure name or id
        ' and the option flags are skipped, the first value is taken as the statement, and the
        ' second value, the declarations, is dropped.
        Dim r As New TokenReader(p, BitConverter.ToInt32(p, 0))
        Dim nameLength As Integer = r.Word()
        If nameLength = &HFFFF Then
            r.Word()
        Else
            r.Chars(nameLength)
        End If
        r.Word()
        Dim values As New List(Of Object)
        Dim names As New List(Of String)
        While Not r.AtEnd
            names.Add(r.Chars(r.Byte1()))
            r.Byte1()
            values.Add(r.TypedValue())
        End While
        For i As Integer = 2 To values.Count - 1
            parameters.Add(New KeyValuePair(Of String, Object)(names(i), values(i)))
        Next
        Return CStr(values(0))
    End Function

    Private Sub Execute(ByVal tsql As String, ByVal parameters As List(Of KeyValuePair(Of String, Object)), Optional ByVal isRpc As Boolean = False)
        Dim tokens As New List(Of Byte())
        Dim doneType As Byte = CByte(If(isRpc, &HFF, &HFD))
        Try
            Dim names As New List(Of String)
            Dim sql As String = TSqlToPostgres.Translate(tsql, names)
            Using cmd As New NpgsqlCommand(sql, pg)
                For Each name In names
                    Dim value As Object = DBNull.Value
                    If parameters IsNot Nothing Then
                        For Each kv In parameters
                            If String.Equals(kv.Key, name, StringComparison.OrdinalIgnoreCase) Then value = kv.Value
                        Next
                    End If
                    cmd.Parameters.Add(PgParameter(value))
                Next
                Using reader As NpgsqlDataReader = cmd.ExecuteReader()
                    Do
                        If reader.FieldCount > 0 Then
                            Dim rows As Long = 0
                            tokens.Add(ColumnMetadata(reader))
                            While reader.Read()
                                tokens.Add(RowToken(reader))
                                rows += 1
                            End While
                            tokens.Add(Done(doneType, &H11, &HC1, rows))
                        End If
                    Loop While reader.NextResult()
                    If tokens.Count = 0 Then tokens.Add(Done(doneType, &H11, &HC5, Math.Max(reader.RecordsAffected, 0)))
                End Using
            End Using
        Catch ex As Exception
            Dim message As String = If(TypeOf ex Is PostgresException, DirectCast(ex, PostgresException).MessageText, ex.Message)
            tokens.Add(ErrorToken(50000, message, 16))
            tokens.Add(Done(doneType, 2, 0, 0))
        End Try
        ' In an RPC the procedure's return status and DONEPROC end the reply; in a batch its last DONE does.
        If isRpc Then
            tokens.Add(Token(&H79, BitConverter.GetBytes(0), False))
            tokens.Add(Done(&HFE, 0, &HE0, 0))
        Else
            Dim last As Byte() = tokens(tokens.Count - 1)
            last(1) = CByte(last(1) And Not 1)
        End If
        SendTokens(tokens.ToArray())
    End Sub

    Private Shared Function PgParameter(ByVal value As Object) As NpgsqlParameter
        Dim p As New NpgsqlParameter With {.Value = If(value, DBNull.Value)}
        Select Case True
            Case TypeOf value Is Integer : p.NpgsqlDbType = NpgsqlDbType.Integer
            Case TypeOf value Is Date : p.NpgsqlDbType = NpgsqlDbType.Timestamp
            Case Else
                ' Text and NULL go as "unknown", so that PostgreSQL converts them to the column's type as SQL Server would.
                p.Value = If(value Is Nothing OrElse value Is DBNull.Value, DBNull.Value, value.ToString())
                p.NpgsqlDbType = NpgsqlDbType.Unknown
        End Select
        Return p
    End Function
#End Region

#Region "Tokens"
    Private Shared Function Token(ByVal type As Byte, ByVal body As Byte(), Optional ByVal withLength As Boolean = True) As Byte()
        Dim w As New TokenWriter
        w.Byte1(type)
        If withLength Then w.Word(body.Length)
        w.Raw(body)
        Return w.ToArray()
    End Function

    Private Shared Function Done(ByVal type As Byte, ByVal status As Integer, ByVal command As Integer, ByVal rows As Long) As Byte()
        Dim w As New TokenWriter
        w.Byte1(type)
        w.Word(status)
        w.Word(command)
        w.Raw(BitConverter.GetBytes(rows))
        Return w.ToArray()
    End Function

    Private Shared Function EnvChange(ByVal type As Byte, ByVal newValue As String, ByVal oldValue As String) As Byte()
        Dim w As New TokenWriter
        w.Byte1(type)
        w.BVarChar(newValue)
        w.BVarChar(oldValue)
        Return Token(&HE3, w.ToArray())
    End Function

    Private Shared Function CollationEnvChange() As Byte()
        Dim w As New TokenWriter
        w.Byte1(7)
        w.Byte1(5)
        w.Raw(Collation)
        w.Byte1(0)
        Return Token(&HE3, w.ToArray())
    End Function

    Private Shared Function ErrorToken(ByVal number As Integer, ByVal message As String, ByVal severity As Byte) As Byte()
        Dim w As New TokenWriter
        w.Raw(BitConverter.GetBytes(number))
        w.Byte1(1)
        w.Byte1(severity)
        w.Word(message.Length)
        w.Raw(Encoding.Unicode.GetBytes(message))
        w.BVarChar("SQLSTANDIN")
        w.BVarChar("")
        w.Raw(BitConverter.GetBytes(1))
        Return Token(&HAA, w.ToArray())
    End Function

    ''' <summary>Column types: int, bigint and datetime as such, everything else as nvarchar(max).</summary>
    Private Shared Function ColumnMetadata(ByVal reader As NpgsqlDataReader) As Byte()
        Dim w As New TokenWriter
        w.Byte1(&H81)
        w.Word(reader.FieldCount)
        For i As Integer = 0 To reader.FieldCount - 1
            ' Every column is sent with user type 0 and only the nullable flag set, whatever its
            ' real nullability.
            w.Raw(BitConverter.GetBytes(0))
            w.Word(1)
            Dim t As Type = reader.GetFieldType(i)
            Select Case True
                Case t Is GetType(Integer) : w.Raw(New Byte() {&H26, 4})
                Case t Is GetType(Long) : w.Raw(New Byte() {&H26, 8})
                Case t Is GetType(Date) : w.Raw(New Byte() {&H6F, 8})
                ' Decimal, bit, money and every other type not matched above reach SqlClient as
                ' strings, which RowToken formats in the invariant culture.
                Case Else
                    w.Raw(New Byte() {&HE7, &HFF, &HFF})
                    w.Raw(Collation)
            End Select
            w.BVarChar(reader.GetName(i))
        Next
        Return w.ToArray()
    End Function

    Private Shared Function RowToken(ByVal reader As NpgsqlDataReader) As Byte()
        Dim w As New TokenWriter
        w.Byte1(&HD1)
        For i As Integer = 0 To reader.FieldCount - 1
            Dim t As Type = reader.GetFieldType(i)
            Dim isNull As Boolean = reader.IsDBNull(i)
            Select Case True
                Case t Is GetType(Integer), t Is GetType(Long)
                    Dim size As Integer = If(t Is GetType(Integer), 4, 8)
                    w.Byte1(CByte(If(isNull, 0, size)))
                    If Not isNull Then w.Raw(BitConverter.GetBytes(Convert.ToInt64(reader.GetValue(i))), size)
                Case t Is GetType(Date)
                    w.Byte1(CByte(If(isNull, 0, 8)))
                    If Not isNull Then
                        Dim d As Date = reader.GetDateTime(i)
                        w.Raw(BitConverter.GetBytes(CInt((d.Date - New Date(1900, 1, 1)).TotalDays)))
                        w.Raw(BitConverter.GetBytes(CUInt(Math.Round(d.TimeOfDay.TotalMilliseconds * 0.3))))
                    End If
                Case Else
                    If isNull Then
                        w.Raw(BitConverter.GetBytes(ULong.MaxValue))
                    Else
                        Dim bytes As Byte() = Encoding.Unicode.GetBytes(Convert.ToString(reader.GetValue(i), Globalization.CultureInfo.InvariantCulture))
                        w.Raw(BitConverter.GetBytes(CLng(bytes.Length)))
                        If bytes.Length > 0 Then
                            w.Raw(BitConverter.GetBytes(bytes.Length))
                            w.Raw(bytes)
                        End If
                        w.Raw(BitConverter.GetBytes(0))
                    End If
            End Select
        Next
        Return w.ToArray()
    End Function
#End Region
End Class

Friend Class TokenWriter
    Private ReadOnly ms As New MemoryStream

    Public Sub Byte1(ByVal b As Byte)
        ms.WriteByte(b)
    End Sub

    Public Sub Word(ByVal v As Integer)
        ms.WriteByte(CByte(v And &HFF))
        ms.WriteByte(CByte((v >> 8) And &HFF))
    End Sub

    Public Sub Raw(ByVal b As Byte(), Optional ByVal count As Integer = -1)
        ms.Write(b, 0, If(count < 0, b.Length, count))
    End Sub

    Public Sub BVarChar(ByVal s As String)
        ms.WriteByte(CByte(s.Length))
        Raw(Encoding.Unicode.GetBytes(s))
    End Sub

    Public Function ToArray() As Byte()
        Return ms.ToArray()
    End Function
End Class

Friend Class TokenReader
    Private ReadOnly p As Byte()
    Private pos As Integer

    Public Sub New(ByVal data As Byte(), ByVal start As Integer)
        p = data
        pos = start
    End Sub

    Public ReadOnly Property AtEnd As Boolean
        Get
            Return pos >= p.Length
        End Get
    End Property

    Public Function Byte1() As Byte
        pos += 1
        Return p(pos - 1)
    End Function

    Public Function Word() As Integer
        pos += 2
        Return BitConverter.ToUInt16(p, pos - 2)
    End Function

    Public Function Int32() As Integer
        pos += 4
        Return BitConverter.ToInt32(p, pos - 4)
    End Function

    Public Function Bytes(ByVal count As Integer) As Byte()
        Dim result(count - 1) As Byte
        Array.Copy(p, pos, result, 0, count)
        pos += count
        Return result
    End Function

    Public Function Chars(ByVal count As Integer) As String
        Return Encoding.Unicode.GetString(Bytes(count * 2))
    End Function

    ''' <summary>Reads a parameter's TYPE_INFO and value as SqlClient sends them.</summary>
    Public Function TypedValue() As Object
        Dim type As Byte = Byte1()
        Select Case type
            Case &H26, &H6F ' INTN, DATETIMN
                Byte1()
                Dim b As Byte() = Bytes(Byte1())
                If type = &H26 Then Return BitConverter.ToInt32(b, 0)
                Return New Date(1900, 1, 1).AddDays(BitConverter.ToInt32(b, 0)).AddMilliseconds(Math.Round(BitConverter.ToUInt32(b, 4) / 0.3))
            Case &HE7 ' NVARCHAR
                Word() : Bytes(5) ' max length, collation
                Dim length As Integer = Word()
                If length = &HFFFF Then Return DBNull.Value
                Return Encoding.Unicode.GetString(Bytes(length))
            Case &H63 ' NTEXT
                Int32()
                Bytes(5)
                Return Encoding.Unicode.GetString(Bytes(Int32()))
            ' A parameter of any other type, such as bit, decimal or varbinary, throws here,
            ' outside Execute's handler. Run then ends the session without sending a reply.
            Case Else
                Throw New NotSupportedException("Parametertyp 0x" & type.ToString("X2") & " wird nicht unterstützt.")
        End Select
    End Function
End Class
