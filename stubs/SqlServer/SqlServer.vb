' Stand-in for Microsoft SQL Server over PostgreSQL.
' A small TDS 7.4 server for System.Data.SqlClient (PRELOGIN, LOGIN7, SQL batches, RPC calls,
' sp_executesql, attention) that hands every request to PostgreSQL through Npgsql, as the contract
' between stubs/SqlServer and db/ says: a procedure is a PostgreSQL function of the same name, and
' what the function returns decides the answer. It computes nothing itself: rows, return statuses
' and errors all come from PostgreSQL.
' Usage: SqlServer [port] [Npgsql connection string]

Module Program
    Public PgConnectionString As String = "Host=127.0.0.1;Port=5432;Database=zenmevo;Username=zenmevo;Password=zenmevo"

    Sub Main(args As String())
        Dim port As Integer = If(args.Length > 0, CInt(args(0)), 1433)
        If args.Length > 1 Then PgConnectionString = args(1)
        Encoding.RegisterProvider(CodePagesEncodingProvider.Instance)
        ' Listens only on the loopback address, unlike SQL Server, which can take connections from
        ' other machines on its configured addresses.
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("SQL Server stand-in listening on 127.0.0.1:" & port)
        Do
            Dim session As New Session(listener.AcceptTcpClient())
            Dim worker As New Thread(AddressOf session.Run)
            worker.IsBackground = True
            worker.Start()
        Loop
    End Sub
End Module

''' <summary>One client connection: reads TDS messages and answers each from PostgreSQL.</summary>
Public Class Session
    ' SQL_Latin1_General_CP1_CI_AS: LCID 0x0409, case/kana/width insensitive, sort id 52 (code page 1252).
    Private Shared ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}
    Private Const DoneToken As Byte = &HFD, DoneProcToken As Byte = &HFE, DoneInProcToken As Byte = &HFF
    Private Const DoneMore As Integer = &H1, DoneError As Integer = &H2, DoneCount As Integer = &H10, DoneAttention As Integer = &H20
    Private Const SelectCommand As Integer = &HC1, UpdateCommand As Integer = &HC5

    Private ReadOnly client As TcpClient
    Private ReadOnly stream As NetworkStream
    Private pg As NpgsqlConnection
    Private packetSize As Integer = 4096

    Public Sub New(client As TcpClient)
        Me.client = client
        client.NoDelay = True
        stream = client.GetStream()
    End Sub

    Public Sub Run()
        Try
            Do
                Dim type As Byte
                Dim message As Byte() = ReadMessage(type)
                ' Message types other than these five, such as transaction manager requests, are
                ' read and get no answer at all, so the client keeps waiting. SQL Server answers
                ' each of them.
                Select Case type
                    Case &H12 : Send(PreloginAnswer())
                    Case &H10 : Send(LoginAnswer(message))
                    Case &H1 : Send(Answer(message, False))
                    Case &H3 : Send(Answer(message, True))
                    ' An attention is read only after the previous answer has been sent in full,
                    ' so nothing is cancelled and the attention is only acknowledged. SQL Server
                    ' stops the request that is running.
                    Case &H6 : Send(Done(DoneToken, DoneAttention, 0, 0))
                End Select
            Loop
        Catch ex As EndOfStreamException
        Catch ex As IOException
        Catch ex As Exception
            Console.Error.WriteLine(ex)
        Finally
            If pg IsNot Nothing Then pg.Dispose()
            client.Close()
        End Try
    End Sub

    ' A message is one or more packets; the last has the end-of-message bit. Other status bits
    ' (such as the pooled connection's reset bit) need nothing here.
    Private Function ReadMessage(ByRef type As Byte) As Byte()
        Dim message As New MemoryStream()
        Dim header(7) As Byte
        Do
            stream.ReadExactly(header, 0, 8)
            type = header(0)
            Dim body(header(2) * 256 + header(3) - 9) As Byte
            stream.ReadExactly(body, 0, body.Length)
            message.Write(body, 0, body.Length)
        Loop Until (header(1) And 1) = 1
        Return message.ToArray()
    End Function

    ' Answers go out as tabular result packets (type 4) no larger than the agreed packet size.
    Private Sub Send(data As Byte())
        Dim offset As Integer = 0, packetId As Integer = 1, last As Boolean
        Do
            Dim size As Integer = Math.Min(packetSize - 8, data.Length - offset)
            last = offset + size >= data.Length
            Dim packet(size + 7) As Byte
            packet(0) = 4
            packet(1) = If(last, 1, 0)
            packet(2) = CByte((size + 8) >> 8)
            packet(3) = CByte((size + 8) And &HFF)
            packet(6) = CByte(packetId And &HFF)
            Array.Copy(data, offset, packet, 8, size)
            stream.Write(packet, 0, packet.Length)
            offset += size
            packetId += 1
        Loop Until last
    End Sub

    ' PRELOGIN answer: version 12.0.2000, encryption not supported, instance matches, no MARS.
    Private Function PreloginAnswer() As Byte()
        Return {0, 0, 21, 0, 6, 1, 0, 27, 0, 1, 2, 0, 28, 0, 1, 4, 0, 29, 0, 1, &HFF,
                12, 0, &H7, &HD0, 0, 0, 2, 0, 0}
    End Function

    ' Any login is accepted. LOGIN7 gives the packet size at offset 8 and the database at 68/70.
    Private Function LoginAnswer(login As Byte()) As Byte()
        Dim requested As Integer = BitConverter.ToInt32(login, 8)
        If requested >= 512 AndAlso requested <= 32767 Then packetSize = requested
        Dim database As String = Encoding.Unicode.GetString(login, BitConverter.ToUInt16(login, 68), BitConverter.ToUInt16(login, 70) * 2)
        Dim output As New MemoryStream()
        Dim w As New BinaryWriter(output)
        ' The requested database is echoed back without any check, and every query goes to the one
        ' PostgreSQL database. SQL Server rejects a login to a database that does not exist or
        ' cannot be opened.
        WriteEnvChange(w, 1, database, "master")
        w.Write(CByte(&HE3)) : w.Write(CUShort(8)) : w.Write(CByte(7)) : w.Write(CByte(5)) : w.Write(Collation) : w.Write(CByte(0))
        Dim ack As New MemoryStream()
        Dim a As New BinaryWriter(ack)
        a.Write(CByte(1)) : a.Write(New Byte() {&H74, 0, 0, 4})
        WriteBVarchar(a, "Microsoft SQL Server")
        a.Write(New Byte() {12, 0, &H7, &HD0})
        w.Write(CByte(&HAD)) : w.Write(CUShort(ack.Length)) : w.Write(ack.ToArray())
        WriteEnvChange(w, 4, packetSize.ToString(), "4096")
        w.Write(Done(DoneToken, 0, 0, 0))
        Return output.ToArray()
    End Function

    ' SQL batch (type 1) or RPC (type 3). Errors from PostgreSQL end the answer with an ERROR token.
    Private Function Answer(message As Byte(), isRpc As Boolean) As Byte()
        Dim output As New MemoryStream()
        Dim w As New BinaryWriter(output)
        Try
            Dim r As New BinaryReader(New MemoryStream(message))
            ' The transaction descriptor in these headers is skipped, so no request is tied to a
            ' transaction the client began, as it would be on SQL Server.
            r.ReadBytes(r.ReadInt32() - 4) ' ALL_HEADERS
            If pg Is Nothing OrElse pg.State <> ConnectionState.Open Then
                If pg IsNot Nothing Then pg.Dispose()
                pg = New NpgsqlConnection(PgConnectionString)
                pg.Open()
            End If
            If isRpc Then
                RunRpc(r, w)
            Else
                RunBatch(Encoding.Unicode.GetString(r.ReadBytes(CInt(r.BaseStream.Length - r.BaseStream.Position))), w)
            End If
        Catch ex As Exception
            WriteError(w, ex)
            w.Write(Done(If(isRpc, DoneProcToken, DoneToken), DoneError, 0, 0))
        End Try
        Return output.ToArray()
    End Function

    ' RPC: a procedure by name, or sp_executesql (ProcID 10) for parameterized text.
    Private Sub RunRpc(r As BinaryReader, w As BinaryWriter)
        Dim nameLength As Integer = r.ReadUInt16()
        Dim name As String = ""
        Dim procId As Integer = 0
        If nameLength = &HFFFF Then procId = r.ReadUInt16() Else name = Ucs(r, nameLength)
        r.ReadUInt16() ' option flags
        Dim parameters As New List(Of NpgsqlParameter)
        While r.BaseStream.Position < r.BaseStream.Length
            Dim parameter As NpgsqlParameter = ReadParameter(r)
            If parameter IsNot Nothing Then parameters.Add(parameter)
        End While
        If procId = 10 OrElse name.ToLowerInvariant() = "sp_executesql" Then
            ' Parameters after @stmt and @params are the values, typed from their TDS types.
            RunText(CStr(parameters(0).Value), parameters.Skip(2).ToList(), w, DoneInProcToken, DoneProcToken)
            Return
        End If
        ' Procedure: named arguments bound as untyped text, so PostgreSQL takes the declared types.
        Dim arguments As New List(Of String)
        Dim values As New List(Of NpgsqlParameter)
        For Each parameter In parameters
            Dim argumentName As String = parameter.ParameterName.TrimStart("@"c).ToLowerInvariant()
            If Not Regex.IsMatch(argumentName, "^\w+$") Then Throw New ArgumentException("Invalid parameter name " & parameter.ParameterName)
            values.Add(New NpgsqlParameter() With {.NpgsqlDbType = NpgsqlDbType.Unknown, .Value = AsText(parameter.Value)})
            arguments.Add(argumentName & " => $" & values.Count)
        Next
        RunProcedure(name, arguments, values, w, DoneProcToken)
    End Sub

    ' Batch text: "Exec name 'x', 5" or "Exec name @A = 1, @B = 'x'" calls the function with the
    ' literals as written; any other text runs as it is.
    Private Sub RunBatch(text As String, w As BinaryWriter)
        Dim exec As Match = Regex.Match(text, "^\s*exec(?:ute)?\s+([\w.\[\]]+)(.*?);?\s*$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        If Not exec.Success Then
            RunText(text, New List(Of NpgsqlParameter), w, DoneToken, DoneToken)
            Return
        End If
        Dim arguments As New List(Of String)
        Dim current As New StringBuilder()
        Dim quoted As Boolean = False
        For Each c As Char In exec.Groups(2).Value & ","
            If c = "'"c Then quoted = Not quoted
            If c = ","c AndAlso Not quoted Then
                Dim argument As String = current.ToString().Trim()
                Dim named As Match = Regex.Match(argument, "^@(\w+)\s*=\s*(.*)$", RegexOptions.Singleline)
                If named.Success Then argument = named.Groups(1).Value.ToLowerInvariant() & " => " & named.Groups(2).Value
                If argument <> "" Then arguments.Add(argument)
                current.Clear()
            Else
                current.Append(c)
            End If
        Next
        RunProcedure(exec.Groups(1).Value, arguments, New List(Of NpgsqlParameter), w, DoneToken)
    End Sub

    ' Calls the function for a procedure; its declared return type decides the answer.
    Private Sub RunProcedure(name As String, arguments As List(Of String), values As List(Of NpgsqlParameter), w As BinaryWriter, finalToken As Byte)
        Dim functionName As String = name.Replace("[", "").Replace("]", "")
        functionName = functionName.Substring(functionName.LastIndexOf("."c) + 1).ToLowerInvariant()
        If Not Regex.IsMatch(functionName, "^\w+$") Then Throw New ArgumentException("Invalid procedure name " & name)
        Dim returnType As String = ""
        Dim returnsSet As Boolean = False
        Using lookup As New NpgsqlCommand("SELECT prorettype::regtype::text, proretset FROM pg_proc WHERE proname = $1 AND pg_function_is_visible(oid) LIMIT 1", pg)
            lookup.Parameters.Add(New NpgsqlParameter() With {.Value = functionName})
            Using reader As NpgsqlDataReader = lookup.ExecuteReader()
                If reader.Read() Then
                    returnType = reader.GetString(0)
                    returnsSet = reader.GetBoolean(1)
                End If
            End Using
        End Using
        Dim status As Integer = 0
        Using command As New NpgsqlCommand("SELECT * FROM " & functionName & "(" & String.Join(", ", arguments) & ")", pg)
            command.Parameters.AddRange(values.ToArray())
            If returnsSet AndAlso returnType = "refcursor" Then
                ' Each cursor becomes a result set; cursors live only inside the transaction.
                Using transaction As NpgsqlTransaction = pg.BeginTransaction()
                    Dim cursors As New List(Of String)
                    Using reader As NpgsqlDataReader = command.ExecuteReader()
                        While reader.Read()
                            If Not reader.IsDBNull(0) Then cursors.Add(reader.GetString(0))
                        End While
                    End Using
                    For Each cursor In cursors
                        Using fetch As New NpgsqlCommand("FETCH ALL FROM """ & cursor.Replace("""", """""") & """", pg)
                            Using reader As NpgsqlDataReader = fetch.ExecuteReader()
                                WriteResults(reader, w, DoneInProcToken)
                            End Using
                        End Using
                    Next
                    transaction.Commit()
                End Using
            ElseIf Not returnsSet AndAlso returnType = "integer" Then
                Dim value As Object = command.ExecuteScalar()
                If value IsNot Nothing AndAlso Not IsDBNull(value) Then status = CInt(value)
            ElseIf Not returnsSet AndAlso returnType = "void" Then
                command.ExecuteNonQuery()
            Else
                Using reader As NpgsqlDataReader = command.ExecuteReader()
                    WriteResults(reader, w, DoneInProcToken)
                End Using
            End If
        End Using
        w.Write(CByte(&H79)) : w.Write(status) ' RETURNSTATUS
        w.Write(Done(finalToken, 0, 0, 0))
    End Sub

    ' Text run as it is; each statement's rows become a result set, rows changed go in the last DONE.
    Private Sub RunText(sql As String, parameters As List(Of NpgsqlParameter), w As BinaryWriter, resultToken As Byte, finalToken As Byte)
        Dim affected As Integer
        Using command As New NpgsqlCommand(sql, pg)
            command.Parameters.AddRange(parameters.ToArray())
            Using reader As NpgsqlDataReader = command.ExecuteReader()
                WriteResults(reader, w, resultToken)
                reader.Close()
                affected = reader.RecordsAffected
            End Using
        End Using
        ' Rows changed are reported under the UPDATE command code even for inserts and deletes.
        ' SQL Server gives each statement's own kind.
        w.Write(Done(finalToken, If(affected >= 0, DoneCount, 0), UpdateCommand, Math.Max(affected, 0)))
    End Sub

    ' Reads one parameter of an RPC. Returns Nothing for one sent as "use the default".
    Private Function ReadParameter(r As BinaryReader) As NpgsqlParameter
        Dim name As String = Ucs(r, r.ReadByte())
        Dim status As Byte = r.ReadByte()
        Dim type As Byte = r.ReadByte()
        Dim value As Object = DBNull.Value
        Dim pgType As NpgsqlDbType
        Dim bytes As Byte() = Nothing
        Select Case type
            Case &H26, &H68, &H6D, &H6E, &H6F, &H6A, &H6C
                Dim size As Integer = r.ReadByte()
                Dim scale As Integer = 0
                If type = &H6A OrElse type = &H6C Then
                    r.ReadByte() ' precision
                    scale = r.ReadByte()
                End If
                Dim length As Integer = r.ReadByte()
                Select Case type
                    Case &H26 : pgType = If(size = 8, NpgsqlDbType.Bigint, If(size = 4, NpgsqlDbType.Integer, NpgsqlDbType.Smallint))
                    Case &H68 : pgType = NpgsqlDbType.Boolean
                    Case &H6D : pgType = NpgsqlDbType.Double
                    Case &H6F : pgType = NpgsqlDbType.Timestamp
                    Case Else : pgType = NpgsqlDbType.Numeric
                End Select
                If length > 0 Then value = ReadFixed(r, type, length, scale)
            Case &HA7, &HAF, &HE7, &HEF, &HA5, &HAD
                Dim maxLength As Integer = r.ReadUInt16()
                If type <> &HA5 AndAlso type <> &HAD Then r.ReadBytes(5) ' collation
                If maxLength = &HFFFF Then
                    bytes = ReadPlp(r)
                Else
                    Dim length As Integer = r.ReadUInt16()
                    If length <> &HFFFF Then bytes = r.ReadBytes(length)
                End If
            Case &H23, &H63, &H22
                r.ReadInt32() ' max length
                If type <> &H22 Then r.ReadBytes(5) ' collation
                Dim length As Integer = r.ReadInt32()
                If length <> -1 Then bytes = r.ReadBytes(length)
            Case Else
                Throw New NotSupportedException("TDS parameter type 0x" & Hex(type) & " is not supported")
        End Select
        Select Case type
            Case &HA7, &HAF, &H23
                pgType = NpgsqlDbType.Text
                If bytes IsNot Nothing Then value = Encoding.GetEncoding(1252).GetString(bytes)
            Case &HE7, &HEF, &H63
                pgType = NpgsqlDbType.Text
                If bytes IsNot Nothing Then value = Encoding.Unicode.GetString(bytes)
            Case &HA5, &HAD, &H22
                pgType = NpgsqlDbType.Bytea
                If bytes IsNot Nothing Then value = bytes
        End Select
        ' Output parameters (status bit 1) are read like inputs, and their values are never sent
        ' back because no RETURNVALUE token is written. SQL Server returns each one after the
        ' procedure runs.
        If (status And 2) <> 0 Then Return Nothing
        Return New NpgsqlParameter(name, pgType) With {.Value = value}
    End Function

    Private Function ReadFixed(r As BinaryReader, type As Byte, length As Integer, scale As Integer) As Object
        Select Case type
            Case &H26
                Select Case length
                    Case 1 : Return CShort(r.ReadByte())
                    Case 2 : Return r.ReadInt16()
                    Case 4 : Return r.ReadInt32()
                    Case Else : Return r.ReadInt64()
                End Select
            Case &H68
                Return r.ReadByte() <> 0
            Case &H6D
                Return If(length = 4, CDbl(r.ReadSingle()), r.ReadDouble())
            Case &H6E
                If length = 4 Then Return r.ReadInt32() / 10000D
                Dim high As Long = r.ReadInt32()
                Return ((high << 32) Or r.ReadUInt32()) / 10000D
            Case &H6F
                If length = 4 Then Return New DateTime(1900, 1, 1).AddDays(r.ReadUInt16()).AddMinutes(r.ReadUInt16())
                Dim days As Integer = r.ReadInt32()
                Return New DateTime(1900, 1, 1).AddDays(days).AddMilliseconds(Math.Round(r.ReadUInt32() * 10 / 3.0))
            Case Else ' decimal/numeric: sign, then the magnitude little-endian
                Dim positive As Boolean = r.ReadByte() = 1
                Dim magnitude(15) As Byte
                Array.Copy(r.ReadBytes(length - 1), magnitude, length - 1)
                Return New Decimal(BitConverter.ToInt32(magnitude, 0), BitConverter.ToInt32(magnitude, 4), BitConverter.ToInt32(magnitude, 8), Not positive, CByte(scale))
        End Select
    End Function

    ' Partially length-prefixed value: total length (all ones for NULL), then chunks up to a 0 chunk.
    Private Function ReadPlp(r As BinaryReader) As Byte()
        If r.ReadUInt64() = ULong.MaxValue Then Return Nothing
        Dim data As New MemoryStream()
        Do
            Dim chunk As Integer = CInt(r.ReadUInt32())
            If chunk = 0 Then Return data.ToArray()
            data.Write(r.ReadBytes(chunk), 0, chunk)
        Loop
    End Function

    ' Values given to a function as untyped text, in forms PostgreSQL reads for any declared type.
    Private Shared Function AsText(value As Object) As Object
        If TypeOf value Is Boolean Then Return If(CBool(value), "true", "false")
        If TypeOf value Is Byte() Then Return "\x" & Convert.ToHexString(CType(value, Byte()))
        If TypeOf value Is DateTime Then Return CDate(value).ToString("yyyy-MM-dd HH:mm:ss.fff", CultureInfo.InvariantCulture)
        If TypeOf value Is IFormattable Then Return CType(value, IFormattable).ToString(Nothing, CultureInfo.InvariantCulture)
        Return value
    End Function

    Private Class Column
        Public Type As Byte       ' TDS type: INTN, BITN, DECIMALN, FLTN, DATETIMN, NVARCHAR or BIGVARBINARY
        Public Size As Integer    ' INTN width
        Public Scale As Integer   ' DECIMALN scale
        Public IsMax As Boolean   ' NVARCHAR(max)/VARBINARY(max), sent as PLP
    End Class

    ' Each result set of the reader: COLMETADATA, ROWs and a DONE token with the row count.
    Private Sub WriteResults(reader As NpgsqlDataReader, w As BinaryWriter, doneToken As Byte)
        Do
            If reader.FieldCount > 0 Then
                Dim rows As New List(Of Object())
                While reader.Read()
                    Dim row(reader.FieldCount - 1) As Object
                    reader.GetValues(row)
                    rows.Add(row)
                End While
                Dim schema = reader.GetColumnSchema()
                w.Write(CByte(&H81)) : w.Write(CUShort(reader.FieldCount))
                Dim columns As New List(Of Column)
                For i As Integer = 0 To reader.FieldCount - 1
                    Dim column As Column = DescribeColumn(reader.GetFieldType(i), schema(i).NumericScale, rows, i)
                    columns.Add(column)
                    ' Every column is flagged only as nullable, whatever PostgreSQL reports. SQL
                    ' Server sends each column's real nullability and other flags.
                    w.Write(0) : w.Write(CUShort(1)) ' user type, flags: nullable
                    w.Write(column.Type)
                    Select Case column.Type
                        Case &H6A : w.Write(CByte(17)) : w.Write(CByte(38)) : w.Write(CByte(column.Scale))
                        Case &HE7, &HA5
                            ' Text and binary columns that are not max always declare 8000 bytes.
                            ' SQL Server declares each column's own length.
                            w.Write(CUShort(If(column.IsMax, &HFFFF, 8000)))
                            If column.Type = &HE7 Then w.Write(Collation)
                        Case Else : w.Write(CByte(column.Size))
                    End Select
                    WriteBVarchar(w, reader.GetName(i))
                Next
                For Each row In rows
                    w.Write(CByte(&HD1))
                    For i As Integer = 0 To columns.Count - 1
                        WriteValue(w, columns(i), row(i))
                    Next
                Next
                w.Write(Done(doneToken, DoneMore Or DoneCount, SelectCommand, rows.Count))
            End If
        Loop While reader.NextResult()
    End Sub

    ' Result column types as the contract lists them; any other type is sent as nvarchar text.
    Private Function DescribeColumn(fieldType As Type, declaredScale As Integer?, rows As List(Of Object()), index As Integer) As Column
        Dim values = rows.Select(Function(row) row(index)).Where(Function(value) Not IsDBNull(value)).ToList()
        Select Case Type.GetTypeCode(fieldType)
            Case TypeCode.Int16 : Return New Column With {.Type = &H26, .Size = 2}
            Case TypeCode.Int32 : Return New Column With {.Type = &H26, .Size = 4}
            Case TypeCode.Int64 : Return New Column With {.Type = &H26, .Size = 8}
            Case TypeCode.Boolean : Return New Column With {.Type = &H68, .Size = 1}
            Case TypeCode.Double, TypeCode.Single : Return New Column With {.Type = &H6D, .Size = 8}
            Case TypeCode.DateTime : Return New Column With {.Type = &H6F, .Size = 8}
            Case TypeCode.Decimal
                Dim scale As Integer = If(declaredScale, values.Select(Function(value) (Decimal.GetBits(CDec(value))(3) >> 16) And &HFF).DefaultIfEmpty(0).Max())
                Dim digits As Integer = values.Select(Function(value) Math.Truncate(Math.Abs(CDec(value))).ToString(CultureInfo.InvariantCulture).Length).DefaultIfEmpty(1).Max()
                Return New Column With {.Type = &H6A, .Size = 17, .Scale = Math.Min(scale, 38 - digits)}
        End Select
        If fieldType Is GetType(DateOnly) OrElse fieldType Is GetType(DateTimeOffset) Then Return New Column With {.Type = &H6F, .Size = 8}
        If fieldType Is GetType(Byte()) Then
            Return New Column With {.Type = &HA5, .IsMax = values.Any(Function(value) CType(value, Byte()).Length > 8000)}
        End If
        Return New Column With {.Type = &HE7, .IsMax = values.Any(Function(value) AsString(value).Length > 4000)}
    End Function

    Private Shared Function AsString(value As Object) As String
        If TypeOf value Is IFormattable Then Return CType(value, IFormattable).ToString(Nothing, CultureInfo.InvariantCulture)
        Return value.ToString()
    End Function

    Private Sub WriteValue(w As BinaryWriter, column As Column, value As Object)
        Dim isNull As Boolean = value Is Nothing OrElse IsDBNull(value)
        If column.Type = &HE7 OrElse column.Type = &HA5 Then
            Dim bytes As Byte() = Nothing
            If Not isNull Then bytes = If(column.Type = &HA5, CType(value, Byte()), Encoding.Unicode.GetBytes(AsString(value)))
            If Not column.IsMax Then
                If isNull Then w.Write(UShort.MaxValue) Else w.Write(CUShort(bytes.Length)) : w.Write(bytes)
            ElseIf isNull Then
                w.Write(ULong.MaxValue)
            Else
                w.Write(CULng(bytes.Length))
                If bytes.Length > 0 Then w.Write(bytes.Length) : w.Write(bytes)
                w.Write(0) ' PLP terminator
            End If
            Return
        End If
        If isNull Then
            w.Write(CByte(0))
            Return
        End If
        w.Write(CByte(column.Size))
        Select Case column.Type
            Case &H26
                If column.Size = 2 Then w.Write(CShort(value)) Else If column.Size = 4 Then w.Write(CInt(value)) Else w.Write(CLng(value))
            Case &H68
                w.Write(CByte(If(CBool(value), 1, 0)))
            Case &H6D
                w.Write(CDbl(value))
            Case &H6F
                Dim time As DateTime
                If TypeOf value Is DateOnly Then
                    time = CType(value, DateOnly).ToDateTime(TimeOnly.MinValue)
                ElseIf TypeOf value Is DateTimeOffset Then
                    time = CType(value, DateTimeOffset).DateTime
                Else
                    time = CDate(value)
                End If
                Dim days As Integer = (time.Date - New DateTime(1900, 1, 1)).Days
                Dim ticks As Long = CLng(Math.Round(time.TimeOfDay.Ticks * 300.0 / TimeSpan.TicksPerSecond))
                If ticks >= 300L * 86400 Then days += 1 : ticks = 0
                w.Write(days) : w.Write(CUInt(ticks))
            Case &H6A
                Dim rounded As Decimal = Math.Round(CDec(value), column.Scale)
                Dim magnitude As BigInteger = BigInteger.Parse(Math.Abs(rounded).ToString("F" & column.Scale, CultureInfo.InvariantCulture).Replace(".", ""))
                Dim bytes As Byte() = magnitude.ToByteArray()
                Array.Resize(bytes, 16)
                w.Write(CByte(If(rounded < 0, 0, 1)))
                w.Write(bytes)
        End Select
    End Sub

    ' ERROR token carrying PostgreSQL's message (class 16, so the caller gets a SqlException).
    Private Sub WriteError(w As BinaryWriter, ex As Exception)
        Dim message As String = If(TypeOf ex Is PostgresException, CType(ex, PostgresException).MessageText, ex.Message)
        If message.Length > 4000 Then message = message.Substring(0, 4000)
        Dim body As New MemoryStream()
        Dim b As New BinaryWriter(body)
        b.Write(50000) : b.Write(CByte(1)) : b.Write(CByte(16))
        b.Write(CUShort(message.Length)) : b.Write(Encoding.Unicode.GetBytes(message))
        WriteBVarchar(b, "ZenmeVo")
        WriteBVarchar(b, "")
        b.Write(1) ' line number
        w.Write(CByte(&HAA)) : w.Write(CUShort(body.Length)) : w.Write(body.ToArray())
    End Sub

    Private Shared Function Done(token As Byte, status As Integer, command As Integer, count As Long) As Byte()
        Dim output As New MemoryStream()
        Dim w As New BinaryWriter(output)
        w.Write(token) : w.Write(CUShort(status)) : w.Write(CUShort(command)) : w.Write(count)
        Return output.ToArray()
    End Function

    Private Shared Sub WriteEnvChange(w As BinaryWriter, type As Byte, newValue As String, oldValue As String)
        w.Write(CByte(&HE3)) : w.Write(CUShort(3 + 2 * (newValue.Length + oldValue.Length))) : w.Write(type)
        WriteBVarchar(w, newValue)
        WriteBVarchar(w, oldValue)
    End Sub

    Private Shared Sub WriteBVarchar(w As BinaryWriter, text As String)
        If text.Length > 255 Then text = text.Substring(0, 255)
        w.Write(CByte(text.Length)) : w.Write(Encoding.Unicode.GetBytes(text))
    End Sub

    Private Shared Function Ucs(r As BinaryReader, characters As Integer) As String
        Return Encoding.Unicode.GetString(r.ReadBytes(characters * 2))
    End Function
End Class
