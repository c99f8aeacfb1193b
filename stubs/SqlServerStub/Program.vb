' SQL Server stand-in for IxsaLix: a stub, not SQL Server. It listens on loopback and speaks the
' part of the TDS protocol that System.Data.SqlClient uses: PRELOGIN (no encryption), LOGIN7
' (any user is let in), SQL batch, and RPC sp_executesql with NVARCHAR parameters. It rewrites no
' SQL: each statement's text and parameters go as they are to SQLite (Microsoft.Data.Sqlite), whose
' database file is attached as "dbo", so that dbo.REWORK_ELIO and REWORK_ELIO both resolve.
' A new file gets its tables from the schema file.
' Usage: SqlServerStub <port> <database file> <schema file>
Module Program

    Const PacketSize As Integer = 4096
    ' SQL_Latin1_General_CP1_CI_AS
    ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}
    ReadOnly Database As New SqliteConnection("Data Source=:memory:")

    Sub Main(args As String())
        Database.Open()
        Using attach As New SqliteCommand("ATTACH DATABASE @file AS dbo", Database)
            attach.Parameters.AddWithValue("@file", Path.GetFullPath(args(1)))
            attach.ExecuteNonQuery()
        End Using
        Using tables As New SqliteCommand("SELECT count(*) FROM dbo.sqlite_master", Database)
            If CLng(tables.ExecuteScalar()) = 0 Then
                tables.CommandText = File.ReadAllText(args(2))
                tables.ExecuteNonQuery()
            End If
        End Using
        Dim listener As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        listener.Start()
        Console.WriteLine("SQL Server stand-in listening on 127.0.0.1," & args(0))
        Do
            Dim client = listener.AcceptTcpClient()
            Dim session As New Thread(Sub() Serve(client))
            session.IsBackground = True
            session.Start()
        Loop
    End Sub

    Sub Serve(client As TcpClient)
        Try
            Using client
                Dim stream = client.GetStream()
                Dim type As Byte
                Dim message = ReadMessage(stream, type)
                While message IsNot Nothing
                    Select Case type
                        Case &H12 ' PRELOGIN: version 15.0, encryption not supported
                            Send(stream, {&H0, &H0, &HB, &H0, &H6, &H1, &H0, &H11, &H0, &H1, &HFF, &HF, &H0, &H7, &HD0, &H0, &H0, &H2})
                        Case &H10 ' LOGIN7
                            Send(stream, Login(message))
                        Case &H1 ' SQL batch: ALL_HEADERS, then the text
                            Dim start = BitConverter.ToInt32(message, 0)
                            Send(stream, Execute(Encoding.Unicode.GetString(message, start, message.Length - start), New List(Of KeyValuePair(Of String, Object)), &HFD))
                        Case &H3 ' RPC
                            Send(stream, Rpc(message))
                    End Select
                    message = ReadMessage(stream, type)
                End While
            End Using
        Catch ex As Exception
            ' The client went away, or sent what the stand-in does not speak: only its session ends.
            Console.Error.WriteLine(ex.Message)
        End Try
    End Sub

    ''' <summary>Reads one message: packets up to the one marked end of message.</summary>
    Function ReadMessage(stream As Stream, ByRef type As Byte) As Byte()
        Dim message As New MemoryStream
        Dim header(7) As Byte
        Do
            If Not ReadFull(stream, header) Then Return Nothing
            type = header(0)
            Dim body(header(2) * 256 + header(3) - 9) As Byte
            If Not ReadFull(stream, body) Then Return Nothing
            message.Write(body, 0, body.Length)
        Loop Until (header(1) And 1) = 1
        Return message.ToArray()
    End Function

    Function ReadFull(stream As Stream, buffer As Byte()) As Boolean
        Dim done = 0
        While done < buffer.Length
            Dim n = stream.Read(buffer, done, buffer.Length - done)
            If n = 0 Then Return False
            done += n
        End While
        Return True
    End Function

    ''' <summary>Sends a tabular result, split into packets.</summary>
    Sub Send(stream As Stream, payload As Byte())
        Dim offset = 0, number = 1
        Do
            Dim size = Math.Min(PacketSize - 8, payload.Length - offset)
            Dim last = offset + size = payload.Length
            Dim length = size + 8
            stream.Write({&H4, CByte(If(last, 1, 0)), CByte(length >> 8), CByte(length And &HFF), 0, 0, CByte(number And &HFF), 0}, 0, 8)
            stream.Write(payload, offset, size)
            offset += size
            number += 1
            If last Then Exit Do
        Loop
    End Sub

    Function Login(message As Byte()) As Byte()
        Dim tokens As New MemoryStream, w As New BinaryWriter(tokens)
        Dim database = Encoding.Unicode.GetString(message, BitConverter.ToUInt16(message, 68), 2 * BitConverter.ToUInt16(message, 70))
        Token(w, &HE3, Concat({1}, BVarChar(If(database = "", "master", database)), BVarChar("master")))
        Token(w, &HE3, Concat({7, 5}, Collation, {0}))
        Token(w, &HE3, Concat({4}, BVarChar(CStr(PacketSize)), BVarChar(CStr(PacketSize))))
        ' LOGINACK: SQL interface, TDS 7.4, program name and version
        Token(w, &HAD, Concat({1, &H74, 0, 0, 4}, BVarChar("SQL Server stand-in"), {15, 0, 7, &HD0}))
        Done(w, &HFD, 0, 0)
        Return tokens.ToArray()
    End Function

    ''' <summary>sp_executesql: the statement, the parameter list (not needed), then the values.</summary>
    Function Rpc(message As Byte()) As Byte()
        Dim r As New BinaryReader(New MemoryStream(message))
        r.ReadBytes(r.ReadInt32() - 4)
        Dim nameLength = r.ReadUInt16()
        If nameLength = &HFFFF Then r.ReadUInt16() Else r.ReadBytes(2 * nameLength)
        r.ReadUInt16()
        Dim values As New List(Of KeyValuePair(Of String, Object))
        While r.BaseStream.Position < r.BaseStream.Length
            Dim name = Encoding.Unicode.GetString(r.ReadBytes(2 * r.ReadByte()))
            r.ReadByte()
            Dim type = r.ReadByte()
            If type <> &HE7 Then Throw New NotSupportedException("Parameter type " & type)
            r.ReadBytes(7)
            Dim length = r.ReadUInt16()
            values.Add(New KeyValuePair(Of String, Object)(name, If(length = &HFFFF, Nothing, Encoding.Unicode.GetString(r.ReadBytes(length)))))
        End While
        Dim tokens As New MemoryStream, w As New BinaryWriter(tokens)
        w.Write(Execute(CStr(values(0).Value), values.Skip(2).ToList(), &HFF))
        w.Write(CByte(&H79))
        w.Write(0)
        Done(w, &HFE, 0, 0)
        Return tokens.ToArray()
    End Function

    ''' <summary>
    ''' Runs one statement on SQLite: a result set as COLMETADATA and ROW tokens, INT columns as int
    ''' and the rest as NVARCHAR, then a DONE token with the row count; a failure as an ERROR token.
    ''' </summary>
    Function Execute(sql As String, values As List(Of KeyValuePair(Of String, Object)), doneToken As Byte) As Byte()
        Dim tokens As New MemoryStream, w As New BinaryWriter(tokens)
        SyncLock Database
            Try
                Using command As New SqliteCommand(sql, Database)
                    For Each value In values
                        command.Parameters.AddWithValue(value.Key, If(value.Value, DBNull.Value))
                    Next
                    Using reader = command.ExecuteReader()
                        Dim rows As Long = reader.RecordsAffected
                        If reader.FieldCount > 0 Then
                            rows = 0
                            Dim isInteger(reader.FieldCount - 1) As Boolean
                            w.Write(CByte(&H81))
                            w.Write(CUShort(reader.FieldCount))
                            For i = 0 To reader.FieldCount - 1
                                isInteger(i) = reader.GetDataTypeName(i).ToUpperInvariant().StartsWith("INT")
                                w.Write(0)
                                w.Write(CUShort(1))
                                w.Write(If(isInteger(i), New Byte() {&H26, 4}, Concat({&HE7, &H40, &H1F}, Collation)))
                                w.Write(BVarChar(reader.GetName(i)))
                            Next
                            While reader.Read()
                                w.Write(CByte(&HD1))
                                For i = 0 To reader.FieldCount - 1
                                    If reader.IsDBNull(i) Then
                                        w.Write(If(isInteger(i), New Byte() {0}, New Byte() {&HFF, &HFF}))
                                    ElseIf isInteger(i) Then
                                        w.Write(CByte(4))
                                        w.Write(Convert.ToInt32(reader.GetValue(i)))
                                    Else
                                        Dim text = Encoding.Unicode.GetBytes(Convert.ToString(reader.GetValue(i), Globalization.CultureInfo.InvariantCulture))
                                        w.Write(CUShort(text.Length))
                                        w.Write(text)
                                    End If
                                Next
                                rows += 1
                            End While
                        End If
                        Done(w, doneToken, &H10, rows)
                    End Using
                End Using
            Catch ex As SqliteException
                ' ERROR: number, state, class 16, message, server, procedure, line
                Dim text = Encoding.Unicode.GetBytes(ex.Message)
                Token(w, &HAA, Concat(BitConverter.GetBytes(50000), {1, 16}, BitConverter.GetBytes(CUShort(ex.Message.Length)), text, BVarChar("stand-in"), {0}, BitConverter.GetBytes(1)))
                Done(w, doneToken, 2, 0)
            End Try
        End SyncLock
        Return tokens.ToArray()
    End Function

    Sub Done(w As BinaryWriter, token As Byte, status As UShort, rows As Long)
        w.Write(token)
        w.Write(status)
        w.Write(CUShort(0))
        w.Write(rows)
    End Sub

    Sub Token(w As BinaryWriter, type As Byte, body As Byte())
        w.Write(type)
        w.Write(CUShort(body.Length))
        w.Write(body)
    End Sub

    Function BVarChar(text As String) As Byte()
        Return Concat({CByte(text.Length)}, Encoding.Unicode.GetBytes(text))
    End Function

    Function Concat(ParamArray parts As Byte()()) As Byte()
        Return parts.SelectMany(Function(part) part).ToArray()
    End Function

End Module
