' Part of the stand-in for Microsoft SQL Server (see Program.vb): one client connection. It answers
' PRELOGIN and LOGIN7, runs SQL batches, RPC requests and transaction requests on MariaDB, and
' writes the results back as TDS tokens.
Imports System.Net.Sockets
Imports MySqlConnector

Public Class TdsSession
    Private ReadOnly client As TcpClient
    Private ReadOnly stream As NetworkStream
    Private ReadOnly db As MySqlConnection
    Private transaction As MySqlTransaction
    Private packetSize As Integer = 4096
    Private transactionId As Long

    ' One RPC parameter: its name, whether it is OUTPUT, its type and value.
    Private Class RpcParameter
        Public Name As String
        Public IsOutput As Boolean
        Public Type As TdsType
        Public Value As Object
    End Class

    Public Sub New(ByVal client As TcpClient, ByVal mariaDb As String)
        Me.client = client
        stream = client.GetStream()
        db = New MySqlConnection(mariaDb)
    End Sub

    Public Sub Run()
        Try
            Do
                Dim type As Byte
                Dim message As Byte() = ReadMessage(type)
                If message Is Nothing Then Exit Do
                Select Case type
                    Case &H12 : Send(PreLoginResponse())
                    Case &H10 : Login(New TdsReader(message))
                    Case &H1 : Batch(New TdsReader(message))
                    Case &H3 : Rpc(New TdsReader(message))
                    Case &HE : TransactionRequest(New TdsReader(message))
                    ' An attention message is answered with a DONE that has the attention bit, but
                    ' nothing is cancelled, unlike SQL Server, which stops the running request.
                    ' Here every request has already finished before the next message is read.
                    Case &H6
                        Dim w As New TokenWriter()
                        w.Done(&HFD, &H20, 0)
                        Send(w.ToArray())
                End Select
            Loop
        Catch ex As IOException
        Finally
            If transaction IsNot Nothing Then transaction.Dispose()
            db.Dispose()
            client.Close()
        End Try
    End Sub

#Region " Packets "
    Private Function ReadMessage(ByRef type As Byte) As Byte()
        Dim ms As New MemoryStream()
        Do
            Dim header As Byte() = ReadExact(8)
            If header Is Nothing Then Return Nothing
            type = header(0)
            Dim body As Byte() = ReadExact(header(2) * 256 + header(3) - 8)
            If body Is Nothing Then Return Nothing
            ms.Write(body, 0, body.Length)
            If (header(1) And 1) = 1 Then Return ms.ToArray()
        Loop
    End Function

    Private Function ReadExact(ByVal n As Integer) As Byte()
        Dim buffer(n - 1) As Byte
        Dim read As Integer = 0
        While read < n
            Dim got As Integer = stream.Read(buffer, read, n - read)
            If got = 0 Then Return Nothing
            read += got
        End While
        Return buffer
    End Function

    ''' <summary>Sends a tabular response, split into packets of the negotiated size.</summary>
    Private Sub Send(ByVal data As Byte())
        Dim offset As Integer = 0
        Dim packetId As Byte = 1
        Do
            Dim chunk As Integer = Math.Min(packetSize - 8, data.Length - offset)
            Dim last As Boolean = offset + chunk >= data.Length
            Dim total As Integer = chunk + 8
            ' The SPID bytes of every packet header are always 0, whereas SQL Server puts the
            ' session's process id there.
            Dim header As Byte() = {4, If(last, CByte(1), CByte(0)), CByte(total >> 8), CByte(total And &HFF), 0, 0, packetId, 0}
            stream.Write(header, 0, 8)
            stream.Write(data, offset, chunk)
            offset += chunk
            packetId = CByte((packetId + 1) And &HFF)
            If last Then Exit Do
        Loop
    End Sub
#End Region

#Region " Login "
    Private Shared Function PreLoginResponse() As Byte()
        ' VERSION, ENCRYPTION (not supported), INSTOPT, THREADID, MARS, then the terminator.
        Dim options As Byte()() = {New Byte() {11, 0, 0, 0, 0, 0}, New Byte() {2}, New Byte() {0}, New Byte() {}, New Byte() {0}}
        Dim ms As New MemoryStream()
        Dim offset As Integer = options.Length * 5 + 1
        For i As Integer = 0 To options.Length - 1
            ms.WriteByte(CByte(i))
            ms.WriteByte(CByte(offset >> 8)) : ms.WriteByte(CByte(offset And &HFF))
            ms.WriteByte(0) : ms.WriteByte(CByte(options(i).Length))
            offset += options(i).Length
        Next
        ms.WriteByte(&HFF)
        For Each o As Byte() In options
            ms.Write(o, 0, o.Length)
        Next
        Return ms.ToArray()
    End Function

    Private Sub Login(ByVal r As TdsReader)
        ' Only the requested packet size is read from LOGIN7. The user name and password are
        ' ignored, so any login succeeds once the MariaDB connection opens, unlike SQL Server,
        ' which checks the credentials.
        r.Position = 8
        Dim requested As Integer = CInt(r.ReadUInt32())
        Dim w As New TokenWriter()
        Try
            db.Open()
            Using cmd As New MySqlCommand("SET SESSION sql_mode = 'MSSQL'", db)
                cmd.ExecuteNonQuery()
            End Using
        Catch ex As MySqlException
            w.ErrorToken(18456, "Login failed: " & ex.Message)
            w.Done(&HFD, 2, 0)
            Send(w.ToArray())
            Return
        End Try
        w.EnvChange(1, db.Database, "master")
        w.EnvChangeBytes(7, TdsType.DefaultCollation, New Byte() {})
        w.EnvChange(2, "us_english", "")
        w.LoginAck()
        If requested >= 512 AndAlso requested <= 32767 Then
            w.EnvChange(4, requested.ToString(), packetSize.ToString())
        End If
        w.Done(&HFD, 0, 0)
        Send(w.ToArray())
        If requested >= 512 AndAlso requested <= 32767 Then packetSize = requested
    End Sub
#End Region

#Region " Requests "
    Private Sub Batch(ByVal r As TdsReader)
        r.SkipAllHeaders()
        Dim sql As String = r.ReadChars((r.Length - r.Position) \ 2)
        Respond(&HFD, Sub(w) Execute(w, sql, New List(Of RpcParameter)(), False))
    End Sub

    Private Sub Rpc(ByVal r As TdsReader)
        r.SkipAllHeaders()
        Dim name As String
        Dim nameLength As Integer = r.ReadUInt16()
        If nameLength = &HFFFF Then
            Dim procId As Integer = r.ReadUInt16()
            ' Only the procedure id of sp_executesql is recognised. Any other id becomes a name
            ' starting with # and is passed to CallProcedure, whereas SQL Server runs each of its
            ' special procedures (sp_prepare and others).
            name = If(procId = 10, "sp_executesql", "#" & procId.ToString())
        Else
            name = r.ReadChars(nameLength)
        End If
        r.ReadUInt16()
        Dim parameters As New List(Of RpcParameter)()
        While Not r.AtEnd
            Dim p As New RpcParameter With {.Name = r.ReadBVarChar()}
            p.IsOutput = (r.ReadByte() And 1) = 1
            p.Type = TdsType.Read(r)
            p.Value = p.Type.ReadValue(r)
            parameters.Add(p)
        End While

        Respond(&HFE, Sub(w)
                          If name.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase) Then
                              Execute(w, CStr(parameters(0).Value), parameters.Skip(2).ToList(), True)
                          Else
                              CallProcedure(w, name, parameters.Select(Function(p) Tuple.Create(p.Name.TrimStart("@"c), p)).ToList(), True)
                          End If
                          For i As Integer = 0 To parameters.Count - 1
                              If parameters(i).IsOutput Then w.ReturnValue(i, parameters(i).Name, parameters(i).Type, parameters(i).Value)
                          Next
                          ' The return status is always 0, whereas SQL Server sends the value that
                          ' the procedure returned.
                          w.ReturnStatus(0)
                      End Sub)
    End Sub

    ''' <summary>
    ''' Runs a request's work and sends its tokens, closed by a DONE (or DONEPROC); a MariaDB error
    ''' becomes an ERROR token and a DONE with the error bit.
    ''' </summary>
    Private Sub Respond(ByVal doneToken As Byte, ByVal work As Action(Of TokenWriter))
        Dim w As New TokenWriter()
        Try
            work(w)
            w.Done(doneToken, 0, 0)
        Catch ex As Exception When TypeOf ex Is MySqlException OrElse TypeOf ex Is NotSupportedException
            ' Tokens that the work has already written are dropped, so rows produced before the
            ' failure never reach the client, whereas SQL Server sends them ahead of the error.
            w = New TokenWriter()
            w.ErrorToken(ErrorNumber(ex), ex.Message)
            w.Done(doneToken, 2, 0)
        End Try
        Send(w.ToArray())
    End Sub

    Private Sub TransactionRequest(ByVal r As TdsReader)
        r.SkipAllHeaders()
        Dim request As Integer = r.ReadUInt16()
        Dim w As New TokenWriter()
        Dim descriptor As Byte() = BitConverter.GetBytes(transactionId)
        Select Case request
            ' Only begin (5), commit (7) and rollback (8) are handled. Any other request gets a
            ' bare DONE, and the isolation level and transaction name that SQL Server honours are
            ' ignored.
            Case 5
                transaction = db.BeginTransaction()
                transactionId += 1
                w.EnvChangeBytes(8, BitConverter.GetBytes(transactionId), New Byte() {})
            Case 7, 8
                If transaction IsNot Nothing Then
                    If request = 7 Then transaction.Commit() Else transaction.Rollback()
                    transaction.Dispose()
                    transaction = Nothing
                End If
                w.EnvChangeBytes(If(request = 7, CByte(9), CByte(10)), New Byte() {}, descriptor)
        End Select
        w.Done(&HFD, 0, 0)
        Send(w.ToArray())
    End Sub

    Private Shared Function ErrorNumber(ByVal ex As Exception) As Integer
        Dim mysql As MySqlException = TryCast(ex, MySqlException)
        ' Error numbers are MariaDB's plus 50000, and a NotSupportedException gives 50000, instead
        ' of SQL Server's own numbers. Client code that looks for 2627 on a duplicate key
        ' therefore won't find it.
        Return If(mysql Is Nothing, 50000, 50000 + mysql.Number)
    End Function
#End Region

#Region " Running statements "
    Private Shared ReadOnly ExecPattern As New Regex("^\s*EXEC(?:UTE)?\s+(?:@\w+\s*=\s*)?(?:\[?dbo\]?\.)?\[?(?<name>\w+)\]?(?<args>.*)$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
    Private Shared ReadOnly ArgPattern As New Regex("^\s*@(?<name>\w+)\s*=\s*(?<value>@\w+|NULL)(?<out>\s+OUT(?:PUT)?)?\s*$", RegexOptions.IgnoreCase)
    Private ReadOnly declaredParameters As New Dictionary(Of String, List(Of String))(StringComparer.OrdinalIgnoreCase)

    ''' <summary>
    ''' Runs one T-SQL text: a procedure call (as LINQ to SQL sends it) becomes a CALL of the MariaDB
    ''' procedure; anything else runs after the rewrites that MariaDB needs.
    ''' </summary>
    Private Sub Execute(ByVal w As TokenWriter, ByVal sql As String, ByVal parameters As List(Of RpcParameter), ByVal inProc As Boolean)
        Dim exec As Match = ExecPattern.Match(sql)
        If exec.Success Then
            Dim args As New List(Of Tuple(Of String, RpcParameter))()
            For Each part As String In exec.Groups("args").Value.Split(","c).Where(Function(a) a.Trim().Length > 0)
                Dim arg As Match = ArgPattern.Match(part)
                If Not arg.Success Then Throw New NotSupportedException("The stand-in takes procedure arguments as @Name = @p: " & part)
                Dim source As RpcParameter = parameters.FirstOrDefault(Function(p) p.Name.Equals(arg.Groups("value").Value, StringComparison.OrdinalIgnoreCase))
                args.Add(Tuple.Create(arg.Groups("name").Value, If(source, New RpcParameter With {.Value = DBNull.Value})))
            Next
            CallProcedure(w, exec.Groups("name").Value, args, inProc)
            Return
        End If
        Using cmd As New MySqlCommand(Rewrite(sql), db, transaction)
            For Each p As RpcParameter In parameters
                cmd.Parameters.AddWithValue(p.Name, p.Value)
            Next
            Using reader As MySqlDataReader = cmd.ExecuteReader()
                WriteResults(w, reader, inProc, False)
            End Using
        End Using
    End Sub

    ''' <summary>The rewrites of EF4's T-SQL forms that MariaDB (in sql_mode MSSQL) lacks.</summary>
    Public Shared Function Rewrite(ByVal sql As String) As String
        sql = Regex.Replace(sql, "\[dbo\]\.", "", RegexOptions.IgnoreCase)
        sql = Regex.Replace(sql, "scope_identity\(\)", "LAST_INSERT_ID()", RegexOptions.IgnoreCase)
        sql = Regex.Replace(sql, "@@ROWCOUNT", "ROW_COUNT()", RegexOptions.IgnoreCase)
        sql = Regex.Replace(sql, "^(\s*delete)\s+(?!from\b)", "$1 FROM ", RegexOptions.IgnoreCase)
        sql = Regex.Replace(sql, "\)(\s*\r?\n\s*select\b)", ");$1", RegexOptions.IgnoreCase)
        Dim top As Match = Regex.Match(sql, "^(\s*SELECT\s+)TOP\s*\(\s*(\d+)\s*\)", RegexOptions.IgnoreCase)
        If top.Success Then sql = top.Groups(1).Value & sql.Substring(top.Length) & " LIMIT " & top.Groups(2).Value
        Return sql
    End Function

    ''' <summary>
    ''' Calls a MariaDB procedure with arguments given by parameter name, in the order the procedure
    ''' declares them (a missing one is NULL). OUTPUT arguments go through user variables and their
    ''' values come back into the RPC parameters.
    ''' </summary>
    Private Sub CallProcedure(ByVal w As TokenWriter, ByVal name As String, ByVal args As List(Of Tuple(Of String, RpcParameter)), ByVal inProc As Boolean)
        Dim declared As List(Of String) = ProcedureParameters(name)
        Using cmd As New MySqlCommand() With {.Connection = db, .Transaction = transaction}
            Dim sql As New StringBuilder()
            Dim callArgs As New List(Of String)()
            Dim outputs As New List(Of Tuple(Of String, RpcParameter))()
            For i As Integer = 0 To declared.Count - 1
                Dim d As String = declared(i)
                Dim arg = args.FirstOrDefault(Function(a) a.Item1.Equals(d, StringComparison.OrdinalIgnoreCase))
                If arg Is Nothing Then
                    callArgs.Add("NULL")
                Else
                    cmd.Parameters.AddWithValue("@a" & i, arg.Item2.Value)
                    If arg.Item2.IsOutput Then
                        sql.Append("SET @o" & i & " = @a" & i & "; ")
                        callArgs.Add("@o" & i)
                        outputs.Add(Tuple.Create("@o" & i, arg.Item2))
                    Else
                        callArgs.Add("@a" & i)
                    End If
                End If
            Next
            sql.Append("CALL `" & name & "`(" & String.Join(", ", callArgs) & ")")
            If outputs.Count > 0 Then sql.Append("; SELECT " & String.Join(", ", outputs.Select(Function(o) o.Item1)))
            cmd.CommandText = sql.ToString()
            Using reader As MySqlDataReader = cmd.ExecuteReader()
                WriteResults(w, reader, inProc, True)
                If outputs.Count > 0 AndAlso reader.Read() Then
                    For i As Integer = 0 To outputs.Count - 1
                        outputs(i).Item2.Value = reader.GetValue(i)
                    Next
                End If
            End Using
        End Using
    End Sub

    Private Function ProcedureParameters(ByVal name As String) As List(Of String)
        Dim list As List(Of String) = Nothing
        If declaredParameters.TryGetValue(name, list) Then Return list
        list = New List(Of String)()
        Using cmd As New MySqlCommand("SELECT PARAMETER_NAME FROM information_schema.PARAMETERS WHERE SPECIFIC_SCHEMA = DATABASE() AND SPECIFIC_NAME = @name AND ROUTINE_TYPE = 'PROCEDURE' ORDER BY ORDINAL_POSITION", db, transaction)
            cmd.Parameters.AddWithValue("@name", name)
            Using reader As MySqlDataReader = cmd.ExecuteReader()
                While reader.Read()
                    list.Add(reader.GetString(0))
                End While
            End Using
        End Using
        declaredParameters(name) = list
        Return list
    End Function

    ''' <summary>
    ''' Writes each result set (column metadata, rows, DONE). A procedure call stops at the result set
    ''' of its OUTPUT values, which the caller reads; another statement without a result set gives a
    ''' DONE with its count of rows affected.
    ''' </summary>
    Private Shared Sub WriteResults(ByVal w As TokenWriter, ByVal reader As MySqlDataReader, ByVal inProc As Boolean, ByVal isCall As Boolean)
        Dim doneToken As Byte = If(inProc, CByte(&HFF), CByte(&HFD))
        Dim wroteAny As Boolean = False
        Do
            If reader.FieldCount > 0 Then
                If isCall AndAlso reader.GetName(0).StartsWith("@o") Then Return
                Dim schema = reader.GetColumnSchema()
                Dim types As New List(Of TdsType)()
                For i As Integer = 0 To reader.FieldCount - 1
                    types.Add(TdsType.ForClrType(reader.GetFieldType(i), If(schema(i).NumericScale, 0)))
                Next
                w.ColumnMetadata(Enumerable.Range(0, reader.FieldCount).Select(Function(i) reader.GetName(i)).ToList(), types)
                Dim rows As Long = 0
                While reader.Read()
                    w.Row(types, Enumerable.Range(0, reader.FieldCount).Select(Function(i) reader.GetValue(i)).ToList())
                    rows += 1
                End While
                w.Done(doneToken, &H11, rows)
                wroteAny = True
            End If
        Loop While reader.NextResult()
        If Not wroteAny AndAlso Not isCall Then w.Done(doneToken, &H11, Math.Max(reader.RecordsAffected, 0))
    End Sub
#End Region

End Class
