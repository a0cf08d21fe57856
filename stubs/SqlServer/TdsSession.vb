' Part of the SQL Server stand-in (see Program.vb): one client connection. It reads TDS messages
' (PRELOGIN, LOGIN7, SQL batch, RPC, transaction manager request, attention), does the work on the
' connection's own MariaDB connection and answers with TDS tokens.
Imports System.IO
Imports System.Net.Sockets
Imports System.Text
Imports MySqlConnector

''' <summary>
''' Serves one client socket: Run reads each TDS message, runs its SQL or procedure call on this
''' session's own MariaDB connection, and collects reply tokens in _out through _w. Send then
''' flushes those tokens as one reply, in packets of the size agreed at login. The _transaction
''' number is shared state: Done adds the in-transaction bit to every DONE token while it is
''' nonzero. A LOGIN7 message must come before any batch or RPC, because only Login opens _my.
''' </summary>
Friend Class TdsSession
    ' Message types (MS-TDS 2.2.3.1.1).
    Private Const MsgBatch As Byte = 1, MsgRpc As Byte = 3, MsgReply As Byte = 4, MsgAttention As Byte = 6,
        MsgTransaction As Byte = 14, MsgLogin As Byte = 16, MsgPrelogin As Byte = 18
    ' DONE status bits and current-command codes.
    Private Const DoneMore As UShort = &H1, DoneError As UShort = &H2, DoneInXact As UShort = &H4, DoneCount As UShort = &H10,
        DoneAttn As UShort = &H20, CmdSelect As UShort = &HC1, CmdUpdate As UShort = &HC5
    Private Const TokDone As Byte = &HFD, TokDoneProc As Byte = &HFE, TokDoneInProc As Byte = &HFF

    Private ReadOnly _client As TcpClient
    Private ReadOnly _stream As NetworkStream
    Private ReadOnly _mariaDb As String
    Private ReadOnly _spid As UShort
    Private _my As MySqlConnection
    Private _database As String = ""
    Private _packetSize As Integer = 4096
    Private _transaction As Long = 0
    Private _lastTransaction As Long = 0
    Private ReadOnly _out As New MemoryStream()
    Private ReadOnly _w As BinaryWriter

    Private Class RpcParam
        Public Name As String
        Public Output As Boolean
        Public IsDefault As Boolean
        Public Type As TdsType
        Public Value As Object
        Public Ordinal As Integer
        Public ReadOnly Property BareName As String
            Get
                Return Name.TrimStart("@"c)
            End Get
        End Property
    End Class

    Public Sub New(client As TcpClient, mariaDb As String, spid As UShort)
        _client = client : _stream = client.GetStream() : _mariaDb = mariaDb : _spid = spid
        _w = New BinaryWriter(_out, Encoding.Unicode)
    End Sub

    Public Sub Run()
        Try
            Do
                Dim type As Byte, status As Byte
                Dim data = ReadMessage(type, status)
                If data Is Nothing Then Exit Do
                If (status And &H2) <> 0 Then Continue Do ' the client said: ignore this message
                ' Unlike SQL Server's connection reset, which clears session state, this only
                ' rolls back an open transaction (when the 0x08 bit is set) and returns to the
                ' login database; MariaDB session variables and temporary tables stay.
                If (status And &H18) <> 0 AndAlso _my IsNot Nothing Then ResetConnection((status And &H8) <> 0)
                Select Case type
                    Case MsgPrelogin : Prelogin()
                    Case MsgLogin
                        If Not Login(data) Then Send() : Exit Do
                    Case MsgBatch : Batch(data)
                    Case MsgRpc : Rpc(data)
                    Case MsgTransaction : TransactionRequest(data)
                    ' A request runs to its end before the next message is read, so here an
                    ' attention cancels nothing; SQL Server would stop the running request.
                    Case MsgAttention : Done(TokDone, DoneAttn, 0, 0)
                    Case Else
                        ErrorToken(50000, $"The SQL Server stand-in does not take TDS message type {type}.")
                        Done(TokDone, DoneError, 0, 0)
                End Select
                Send()
            Loop
        Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is SocketException OrElse TypeOf ex Is EndOfStreamException
            ' the client went away
        Catch ex As Exception
            Log($"spid {_spid}: {ex}")
        Finally
            _my?.Dispose()
            _client.Dispose()
        End Try
    End Sub

    ' ---- packets ----

    ''' <summary>Reads packets up to the end of one message; Nothing when the client has closed.</summary>
    Private Function ReadMessage(ByRef type As Byte, ByRef status As Byte) As Byte()
        Dim header(7) As Byte
        Using ms As New MemoryStream()
            Dim first = True
            Do
                Dim got = _stream.Read(header, 0, 8)
                If got = 0 AndAlso first Then Return Nothing
                If got < 8 Then _stream.ReadExactly(header, got, 8 - got)
                If first Then type = header(0) : status = header(1) : first = False
                Dim body(((CInt(header(2)) << 8) Or header(3)) - 9) As Byte
                _stream.ReadExactly(body, 0, body.Length)
                ms.Write(body, 0, body.Length)
                If (header(1) And &H1) <> 0 Then Return ms.ToArray()
            Loop
        End Using
    End Function

    ''' <summary>Sends the tokens written so far as one reply message, in packets of the agreed size.</summary>
    Private Sub Send()
        _w.Flush()
        Dim data = _out.ToArray()
        _out.SetLength(0)
        Dim chunk = _packetSize - 8, packetId = 1, offset = 0
        Do
            Dim n = Math.Min(chunk, data.Length - offset)
            Dim last = offset + n >= data.Length
            Dim packet(n + 7) As Byte
            packet(0) = MsgReply : packet(1) = If(last, CByte(1), CByte(0))
            packet(2) = CByte((n + 8) >> 8) : packet(3) = CByte((n + 8) And &HFF)
            packet(4) = CByte(_spid >> 8) : packet(5) = CByte(_spid And &HFF)
            packet(6) = CByte(packetId And &HFF)
            Array.Copy(data, offset, packet, 8, n)
            _stream.Write(packet, 0, packet.Length)
            offset += n : packetId += 1
            If last Then Exit Do
        Loop
    End Sub

    ' ---- login ----

    Private Sub Prelogin()
        ' Options: VERSION, ENCRYPTION (NOT_SUP), INSTOPT, THREADID, MARS (off), terminator.
        Dim values = {New Byte() {16, 0, 0, 0, 0, 0}, New Byte() {2}, New Byte() {0}, New Byte() {}, New Byte() {0}}
        Dim offset = values.Length * 5 + 1
        For i = 0 To values.Length - 1
            _w.Write(CByte(i)) : WriteBigEndian(offset) : WriteBigEndian(values(i).Length)
            offset += values(i).Length
        Next
        _w.Write(CByte(&HFF))
        For Each v In values
            _w.Write(v)
        Next
    End Sub

    Private Sub WriteBigEndian(v As Integer)
        _w.Write(CByte(v >> 8)) : _w.Write(CByte(v And &HFF))
    End Sub

    Private Function Login(data As Byte()) As Boolean
        Dim requested = BitConverter.ToInt32(data, 8)
        _packetSize = If(requested >= 512 AndAlso requested <= 32767, requested, 4096)
        ' No password is read or checked: any login whose database MariaDB can open is accepted,
        ' unlike SQL Server, which checks the credentials.
        Dim user = LoginString(data, 40)
        _database = LoginString(data, 68)
        Try
            Dim cs As New MySqlConnectionStringBuilder(_mariaDb) With {
                .Database = _database, .AllowUserVariables = True, .ConvertZeroDateTime = True, .Pooling = False}
            _my = New MySqlConnection(cs.ConnectionString)
            _my.Open()
        Catch ex As Exception
            ErrorToken(4060, $"Cannot open database ""{_database}"" requested by the login. The login failed. ({ex.Message})", 14)
            Done(TokDone, DoneError, 0, 0)
            Return False
        End Try
        Log($"spid {_spid}: login {user}, database {_database}")
        EnvChange(1, _database, "master")
        EnvChange(2, "us_english", "")
        Token(&HE3, Sub(b)
                        b.Write(CByte(7)) : b.Write(CByte(5)) : b.Write(TdsType.DefaultCollation) : b.Write(CByte(0))
                    End Sub)
        Token(&HAD, Sub(b)
                        b.Write(CByte(1)) : b.Write(New Byte() {&H74, 0, 0, 4})
                        WriteBVarChar(b, "SQL Server stand-in") : b.Write(New Byte() {16, 0, 0, 0})
                    End Sub)
        EnvChange(4, _packetSize.ToString(), "4096")
        Done(TokDone, 0, 0, 0)
        Return True
    End Function

    Private Shared Function LoginString(data As Byte(), at As Integer) As String
        Dim offset = BitConverter.ToUInt16(data, at), length = BitConverter.ToUInt16(data, at + 2)
        Return Encoding.Unicode.GetString(data, offset, length * 2)
    End Function

    Private Sub ResetConnection(rollback As Boolean)
        If rollback AndAlso _transaction <> 0 Then Execute("ROLLBACK") : _transaction = 0
        If Not String.IsNullOrEmpty(_database) AndAlso _my.Database <> _database Then _my.ChangeDatabase(_database)
        Token(&HE3, Sub(b)
                        b.Write(CByte(18)) : b.Write(CByte(0)) : b.Write(CByte(0))
                    End Sub)
    End Sub

    ' ---- SQL batch ----

    Private Sub Batch(data As Byte())
        Dim headers = BitConverter.ToInt32(data, 0)
        Dim text = Encoding.Unicode.GetString(data, headers, data.Length - headers)
        Try
            Using cmd As New MySqlCommand(Translate(text), _my)
                Dim affected = Run(cmd, TokDone)
                Done(TokDone, If(affected >= 0, DoneCount, 0US), CmdUpdate, Math.Max(affected, 0))
            End Using
        Catch ex As Exception
            Failed(ex, TokDone)
        End Try
    End Sub

    ''' <summary>Runs a MariaDB command: each result set as COLMETADATA + ROWs + a DONE(INPROC) with its count.
    ''' Returns the rows the command changed (-1: none was a change).</summary>
    Private Function Run(cmd As MySqlCommand, doneToken As Byte) As Long
        Using r = cmd.ExecuteReader()
            Do
                If r.FieldCount = 0 Then Continue Do
                _w.Flush()
                Dim mark = _out.Position
                Try
                    Dim cols = r.GetColumnSchema()
                    Dim types = cols.Select(Function(c) TdsType.FromColumn(CType(c, MySqlDbColumn))).ToArray()
                    _w.Write(CByte(&H81)) : _w.Write(CUShort(cols.Count))
                    For i = 0 To cols.Count - 1
                        ' Every column is declared nullable whatever MariaDB reports, unlike SQL
                        ' Server, which sends each column's real nullability.
                        _w.Write(0UI) : _w.Write(CUShort(&H9)) ' user type; flags: nullable, read/write
                        types(i).WriteInfo(_w)
                        WriteBVarChar(_w, cols(i).ColumnName)
                    Next
                    Dim rows = 0L
                    While r.Read()
                        _w.Write(CByte(&HD1))
                        For i = 0 To types.Length - 1
                            types(i).WriteValue(_w, r.GetValue(i))
                        Next
                        rows += 1
                    End While
                    Done(doneToken, DoneMore Or DoneCount, CmdSelect, rows)
                Catch
                    _w.Flush() : _out.SetLength(mark) ' no half-written result set before the error
                    Throw
                End Try
            Loop While r.NextResult()
            Return r.RecordsAffected
        End Using
    End Function

    ''' <summary>T-SQL quoting [name] becomes MariaDB's `name`; strings and comments are left alone.</summary>
    Friend Shared Function Translate(sql As String) As String
        ' Only bracket quoting changes; other T-SQL syntax and functions go to MariaDB as written,
        ' so they work only where MariaDB accepts them.
        Dim sb As New StringBuilder(sql.Length)
        Dim i = 0
        While i < sql.Length
            Dim c = sql(i)
            Dim closing As String = Nothing
            If c = "'"c OrElse c = """"c Then
                closing = c
            ElseIf c = "-"c AndAlso i + 1 < sql.Length AndAlso sql(i + 1) = "-"c Then
                closing = vbLf
            ElseIf c = "/"c AndAlso i + 1 < sql.Length AndAlso sql(i + 1) = "*"c Then
                closing = "*/"
            ElseIf c = "["c Then
                Dim e = sql.IndexOf("]"c, i + 1)
                If e > 0 Then
                    sb.Append("`"c).Append(sql.Substring(i + 1, e - i - 1).Replace("`", "``")).Append("`"c)
                    i = e + 1
                    Continue While
                End If
            End If
            If closing Is Nothing Then sb.Append(c) : i += 1 : Continue While
            Dim found = sql.IndexOf(closing, i + 1, StringComparison.Ordinal)
            Dim endAt = If(found < 0, sql.Length, found + closing.Length)
            sb.Append(sql, i, endAt - i)
            i = endAt
        End While
        Return sb.ToString()
    End Function

    ' ---- RPC ----

    Private Sub Rpc(data As Byte())
        Using r As New BinaryReader(New MemoryStream(data), Encoding.Unicode)
            r.BaseStream.Position = BitConverter.ToInt32(data, 0)
            While r.BaseStream.Position < data.Length
                Dim nameLength = r.ReadUInt16()
                Dim name As String
                If nameLength = &HFFFF Then
                    Dim procId = r.ReadUInt16()
                    ' Only the well-known id 10 is recognised; any other id becomes a name with no
                    ' matching procedure, so its CALL fails on MariaDB, whereas SQL Server runs
                    ' procedures such as sp_prepare by id.
                    name = If(procId = 10, "sp_executesql", $"procedure id {procId}")
                Else
                    name = Encoding.Unicode.GetString(r.ReadBytes(nameLength * 2))
                End If
                r.ReadUInt16() ' option flags
                Dim params As New List(Of RpcParam)
                While r.BaseStream.Position < data.Length AndAlso data(CInt(r.BaseStream.Position)) <> &HFF AndAlso
                      data(CInt(r.BaseStream.Position)) <> &H80
                    Dim p As New RpcParam With {.Ordinal = params.Count}
                    p.Name = Encoding.Unicode.GetString(r.ReadBytes(r.ReadByte() * 2))
                    Dim status = r.ReadByte()
                    p.Output = (status And &H1) <> 0 : p.IsDefault = (status And &H2) <> 0
                    p.Type = TdsType.ReadInfo(r)
                    p.Value = p.Type.ReadValue(r)
                    params.Add(p)
                End While
                If r.BaseStream.Position < data.Length Then r.ReadByte() ' batch separator
                Dim more = r.BaseStream.Position < data.Length
                Try
                    If name = "sp_executesql" Then ExecuteSql(params) Else CallProcedure(name, params)
                    Done(TokDoneProc, If(more, DoneMore, 0US), 0, 0)
                Catch ex As Exception
                    Failed(ex, TokDoneProc, more)
                End Try
            End While
        End Using
    End Sub

    ''' <summary>Parameterized text (SqlCommand with CommandType.Text and parameters): @name stays @name for MySqlConnector.</summary>
    Private Sub ExecuteSql(params As List(Of RpcParam))
        Using cmd As New MySqlCommand(Translate(CStr(params(0).Value)), _my)
            For Each p In params.Skip(2)
                cmd.Parameters.AddWithValue("@" & p.BareName, If(p.IsDefault, DBNull.Value, p.Value))
            Next
            Dim affected = Run(cmd, TokDoneInProc)
            If affected >= 0 Then Done(TokDoneInProc, DoneMore Or DoneCount, CmdUpdate, affected)
        End Using
        ReturnStatus(0)
    End Sub

    ''' <summary>CALL of the procedure with the same name (schema prefix dropped).</summary>
    Private Sub CallProcedure(name As String, params As List(Of RpcParam))
        name = name.Split("."c).Last().Trim("["c, "]"c)
        ' The procedure's parameters in order: (name, mode); Nothing when there is no such procedure.
        Dim declared As List(Of (Name As String, Mode As String)) = Nothing
        Using q As New MySqlCommand("SELECT p.PARAMETER_NAME, p.PARAMETER_MODE FROM information_schema.ROUTINES r " &
                "LEFT JOIN information_schema.PARAMETERS p ON p.SPECIFIC_SCHEMA = r.ROUTINE_SCHEMA AND p.SPECIFIC_NAME = r.ROUTINE_NAME " &
                "AND p.ROUTINE_TYPE = 'PROCEDURE' WHERE r.ROUTINE_SCHEMA = DATABASE() AND r.ROUTINE_NAME = @name " &
                "AND r.ROUTINE_TYPE = 'PROCEDURE' ORDER BY p.ORDINAL_POSITION", _my)
            q.Parameters.AddWithValue("@name", name)
            Using r = q.ExecuteReader()
                While r.Read()
                    If declared Is Nothing Then declared = New List(Of (String, String))
                    If Not r.IsDBNull(0) Then declared.Add((r.GetString(0), r.GetString(1)))
                End While
            End Using
        End Using
        Dim callCmd As New MySqlCommand() With {.Connection = _my}
        Dim setCmd As New MySqlCommand() With {.Connection = _my}
        Dim args As New List(Of String), sets As New List(Of String)
        Dim outs As New List(Of (Var As String, Name As String)) ' user variable, procedure parameter
        If declared IsNot Nothing Then
            For Each p In params
                If Not declared.Any(Function(d) d.Name.Equals(p.BareName, StringComparison.OrdinalIgnoreCase)) Then
                    Throw New ArgumentException($"{p.Name} is not a parameter for procedure {name}.")
                End If
            Next
            For i = 0 To declared.Count - 1
                Dim d = declared(i)
                Dim given = params.FirstOrDefault(Function(p) p.BareName.Equals(d.Name, StringComparison.OrdinalIgnoreCase))
                Dim value = If(given Is Nothing OrElse given.IsDefault, DBNull.Value, given.Value)
                If d.Mode = "IN" Then
                    args.Add("@__p" & i) : callCmd.Parameters.AddWithValue("@__p" & i, value)
                Else
                    args.Add("@__o" & i) : outs.Add(("@__o" & i, d.Name))
                    sets.Add($"@__o{i} = @__p{i}") : setCmd.Parameters.AddWithValue("@__p" & i, If(d.Mode = "INOUT", value, DBNull.Value))
                End If
            Next
        End If
        If sets.Count > 0 Then
            setCmd.CommandText = "SET " & String.Join(", ", sets)
            setCmd.ExecuteNonQuery()
        End If
        callCmd.CommandText = $"CALL `{name.Replace("`", "``")}`({String.Join(", ", args)})"
        Dim affected = Run(callCmd, TokDoneInProc)
        If affected > 0 Then Done(TokDoneInProc, DoneMore Or DoneCount, CmdUpdate, affected)
        ' Output values: from the procedure's OUT parameters, else as the call gave them.
        Dim results As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        If outs.Count > 0 Then
            Using q As New MySqlCommand("SELECT " & String.Join(", ", outs.Select(Function(o) o.Var)), _my)
                Using r = q.ExecuteReader()
                    r.Read()
                    For i = 0 To outs.Count - 1
                        results(outs(i).Name) = r.GetValue(i)
                    Next
                End Using
            End Using
        End If
        Dim status As Object = Nothing
        ' The return status is 0 unless the procedure has an OUT parameter named RETURN_VALUE; SQL
        ' Server would send the procedure's RETURN value.
        ReturnStatus(If(results.TryGetValue("RETURN_VALUE", status) AndAlso Not TypeOf status Is DBNull, Convert.ToInt32(status), 0))
        For Each p In params.Where(Function(x) x.Output)
            Dim value As Object = Nothing
            If Not results.TryGetValue(p.BareName, value) Then value = p.Value
            Dim t = p.Type.ForOutput()
            _w.Write(CByte(&HAC)) : _w.Write(CUShort(p.Ordinal)) : WriteBVarChar(_w, p.Name)
            _w.Write(CByte(1)) : _w.Write(0UI) : _w.Write(CUShort(1))
            t.WriteInfo(_w) : t.WriteValue(_w, value)
        Next
    End Sub

    ' ---- transactions (SqlConnection.BeginTransaction and the SqlTransaction's Commit/Rollback) ----

    Private Sub TransactionRequest(data As Byte())
        Using r As New BinaryReader(New MemoryStream(data), Encoding.Unicode)
            r.BaseStream.Position = BitConverter.ToInt32(data, 0)
            Try
                Dim request = r.ReadUInt16()
                Select Case request
                    Case 5 : BeginTransaction(r)
                    Case 7, 8
                        Dim savepoint = Encoding.Unicode.GetString(r.ReadBytes(r.ReadByte() * 2))
                        Dim flags = r.ReadByte()
                        If request = 8 AndAlso savepoint <> "" Then
                            Execute($"ROLLBACK TO SAVEPOINT `{savepoint}`")
                        Else
                            Execute(If(request = 7, "COMMIT", "ROLLBACK"))
                            Dim ended = _transaction
                            _transaction = 0
                            Token(&HE3, Sub(b)
                                            b.Write(CByte(If(request = 7, 9, 10))) : b.Write(CByte(0))
                                            b.Write(CByte(8)) : b.Write(ended)
                                        End Sub)
                            If (flags And 1) <> 0 Then BeginTransaction(r)
                        End If
                    Case 9 : Execute($"SAVEPOINT `{Encoding.Unicode.GetString(r.ReadBytes(r.ReadByte() * 2))}`")
                    ' Only begin (5), commit (7), rollback (8) and save (9) are handled; SQL
                    ' Server also takes the distributed-transaction requests, which fail here.
                    Case Else : Throw New NotSupportedException($"The SQL Server stand-in does not take transaction request {request}.")
                End Select
                Done(TokDone, If(_transaction <> 0, DoneInXact, 0US), 0, 0)
            Catch ex As Exception
                Failed(ex, TokDone)
            End Try
        End Using
    End Sub

    Private Sub BeginTransaction(r As BinaryReader)
        Dim isolation = r.ReadByte()
        ' Index 5 is SQL Server's snapshot level, which here runs as REPEATABLE READ; 0 or an
        ' unknown code leaves the isolation level unchanged.
        Dim level = {"", "READ UNCOMMITTED", "READ COMMITTED", "REPEATABLE READ", "SERIALIZABLE", "REPEATABLE READ"}
        If isolation > 0 AndAlso isolation < level.Length Then Execute("SET TRANSACTION ISOLATION LEVEL " & level(isolation))
        Execute("START TRANSACTION")
        _lastTransaction += 1 : _transaction = _lastTransaction
        Token(&HE3, Sub(b)
                        b.Write(CByte(8)) : b.Write(CByte(8)) : b.Write(_transaction) : b.Write(CByte(0))
                    End Sub)
    End Sub

    Private Sub Execute(sql As String)
        Using cmd As New MySqlCommand(sql, _my)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ' ---- tokens ----

    Private Sub Failed(ex As Exception, doneToken As Byte, Optional more As Boolean = False)
        Dim my = TryCast(ex, MySqlException)
        If my Is Nothing Then Log($"spid {_spid}: {ex.GetType().Name}: {ex.Message}")
        ' The error number is MariaDB's own, not the SQL Server number for the same fault. A
        ' caller testing SqlException.Number for SQL Server codes gets different values.
        ' Non-MariaDB errors all get 50000.
        ErrorToken(If(my IsNot Nothing, my.Number, 50000), ex.Message)
        Done(doneToken, DoneError Or If(more, DoneMore, 0US), 0, 0)
    End Sub

    Private Sub ErrorToken(number As Integer, message As String, Optional severity As Byte = 16)
        Token(&HAA, Sub(b)
                        b.Write(number) : b.Write(CByte(1)) : b.Write(severity)
                        b.Write(CUShort(message.Length)) : b.Write(Encoding.Unicode.GetBytes(message))
                        WriteBVarChar(b, "127.0.0.1") : WriteBVarChar(b, "") : b.Write(1)
                    End Sub)
    End Sub

    Private Sub EnvChange(type As Byte, newValue As String, oldValue As String)
        Token(&HE3, Sub(b)
                        b.Write(type) : WriteBVarChar(b, newValue) : WriteBVarChar(b, oldValue)
                    End Sub)
    End Sub

    Private Sub Done(token As Byte, status As UShort, curCmd As UShort, count As Long)
        If _transaction <> 0 Then status = status Or DoneInXact
        _w.Write(token) : _w.Write(status) : _w.Write(curCmd) : _w.Write(count)
    End Sub

    Private Sub ReturnStatus(value As Integer)
        _w.Write(CByte(&H79)) : _w.Write(value)
    End Sub

    ''' <summary>A token with a USHORT length before its body.</summary>
    Private Sub Token(type As Byte, body As Action(Of BinaryWriter))
        Using ms As New MemoryStream(), b As New BinaryWriter(ms, Encoding.Unicode)
            body(b)
            b.Flush()
            _w.Write(type) : _w.Write(CUShort(ms.Length)) : _w.Write(ms.ToArray())
        End Using
    End Sub

    Private Shared Sub WriteBVarChar(b As BinaryWriter, s As String)
        If s.Length > 255 Then s = s.Substring(0, 255)
        b.Write(CByte(s.Length)) : b.Write(Encoding.Unicode.GetBytes(s))
    End Sub

End Class
