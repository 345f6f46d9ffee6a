' Stand-in for SQL Server, which can't be had here. It speaks the part of TDS 7.4 that Mono's
' System.Data.SqlClient uses (PRELOGIN without encryption, LOGIN7, SQL batch, sp_executesql RPC)
' on a loopback port and hands the SQL on to PostgreSQL through Npgsql.
' Settings: STANDIN_PORT (default 14330) and STANDIN_POSTGRES (an Npgsql connection string).
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports Npgsql

Module Program

    Private ReadOnly PostgresConnectionString As String =
        If(Environment.GetEnvironmentVariable("STANDIN_POSTGRES"), "Host=localhost;Username=pelnotra;Password=pelnotra;Database=pelnotra")

    ''' <summary>Collation sent with every NVARCHAR: Latin1_General, case-insensitive (LCID 1033).</summary>
    Private ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}

    ''' <summary>PRELOGIN answer: version 11.0, encryption not supported, default instance, no MARS.</summary>
    Private ReadOnly PreLoginAnswer As Byte() = {
        0, 0, 21, 0, 6, 1, 0, 27, 0, 1, 2, 0, 28, 0, 1, 4, 0, 29, 0, 1, &HFF,
        11, 0, 0, 0, 0, 0, 2, 0, 0}

    Private Const DoneMore As UShort = &H1US, DoneError As UShort = &H2US, DoneCount As UShort = &H10US

    Sub Main()
        Dim port As Integer = CInt(If(Environment.GetEnvironmentVariable("STANDIN_PORT"), "14330"))
        Using pg As New NpgsqlConnection(PostgresConnectionString)
            pg.Open()
            ' T-SQL's ISNULL(a, b)
            Using cmd As New NpgsqlCommand("CREATE OR REPLACE FUNCTION isnull(anyelement, anyelement) RETURNS anyelement LANGUAGE sql IMMUTABLE AS 'SELECT coalesce($1, $2)'", pg)
                cmd.ExecuteNonQuery()
            End Using
        End Using
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("SQL Server stand-in listening on 127.0.0.1:{0}", port)
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Dim worker As New Threading.Thread(Sub() Serve(client)) With {.IsBackground = True}
            worker.Start()
        Loop
    End Sub

    ''' <summary>Answers one client's messages until it disconnects.</summary>
    Private Sub Serve(ByVal client As TcpClient)
        Dim pg As NpgsqlConnection = Nothing
        Try
            Using client
                Dim stream As NetworkStream = client.GetStream()
                Do
                    Dim type As Byte
                    Dim payload As Byte() = ReadMessage(stream, type)
                    If payload Is Nothing Then Exit Do
                    Dim answer As New MemoryStream
                    Dim w As New BinaryWriter(answer, Encoding.Unicode)
                    Try
                        Select Case type
                            Case &H12 ' PRELOGIN
                                w.Write(PreLoginAnswer)
                            Case &H10 ' LOGIN7
                                ' The LOGIN7 payload is not read: any user name and password are
                                ' accepted and the PostgreSQL login from the settings is used,
                                ' whereas SQL Server checks the credentials sent.
                                pg = New NpgsqlConnection(PostgresConnectionString)
                                pg.Open()
                                WriteLoginAck(w)
                                WriteDone(w, 0, 0)
                            Case &H1 ' SQL batch: ALL_HEADERS, then the text
                                Dim skip As Integer = BitConverter.ToInt32(payload, 0)
                                ' The batch text reaches PostgreSQL unchanged, so T-SQL that
                                ' PostgreSQL does not accept fails here (apart from ISNULL, which
                                ' Main defines), whereas SQL Server runs it.
                                Execute(w, pg, Encoding.Unicode.GetString(payload, skip, payload.Length - skip), New List(Of NpgsqlParameter))
                            Case &H3 ' RPC: sp_executesql
                                Dim parameters As New List(Of NpgsqlParameter)
                                Dim sql As String = ReadExecuteSql(payload, parameters)
                                Execute(w, pg, sql, parameters)
                            Case Else
                                ' Other messages, such as an attention sent to cancel a request,
                                ' get an error reply here, whereas SQL Server acts on them.
                                Throw New NotSupportedException("TDS message type " & type & " is not supported.")
                        End Select
                    Catch ex As Exception
                        answer.SetLength(0)
                        WriteError(w, If(TryCast(ex, PostgresException)?.MessageText, ex.Message))
                        WriteDone(w, DoneError, 0)
                    End Try
                    Send(stream, answer.ToArray())
                Loop
            End Using
        Catch ex As IOException
            ' the client went away
        Finally
            If pg IsNot Nothing Then pg.Dispose()
        End Try
    End Sub

    ''' <summary>Reads the packets of one message; Nothing when the client has closed.</summary>
    Private Function ReadMessage(ByVal stream As Stream, ByRef type As Byte) As Byte()
        Dim message As New MemoryStream
        Dim header(7) As Byte
        Do
            If Not ReadFully(stream, header) Then Return Nothing
            type = header(0)
            Dim data(header(2) * 256 + header(3) - 9) As Byte
            If Not ReadFully(stream, data) Then Return Nothing
            message.Write(data, 0, data.Length)
        Loop Until (header(1) And 1) = 1
        Return message.ToArray()
    End Function

    Private Function ReadFully(ByVal stream As Stream, ByVal buffer As Byte()) As Boolean
        Dim done As Integer = 0
        While done < buffer.Length
            Dim n As Integer = stream.Read(buffer, done, buffer.Length - done)
            If n = 0 Then Return False
            done += n
        End While
        Return True
    End Function

    ''' <summary>Sends a tabular result in packets of at most 4096 bytes, the size that SqlClient starts with.</summary>
    Private Sub Send(ByVal stream As Stream, ByVal data As Byte())
        Dim offset As Integer = 0
        Dim packetId As Byte = 1
        Do
            Dim size As Integer = Math.Min(4088, data.Length - offset)
            Dim last As Boolean = offset + size = data.Length
            Dim header As Byte() = {4, CByte(If(last, 1, 0)), CByte((size + 8) >> 8), CByte((size + 8) And &HFF), 0, 51, packetId, 0}
            stream.Write(header, 0, 8)
            stream.Write(data, offset, size)
            offset += size
            packetId = CByte((packetId + 1) And &HFF)
        Loop Until offset = data.Length
    End Sub

    ''' <summary>Reads sp_executesql's statement and the named values that follow its parameter list.</summary>
    Private Function ReadExecuteSql(ByVal payload As Byte(), ByVal parameters As List(Of NpgsqlParameter)) As String
        Dim r As New BinaryReader(New MemoryStream(payload), Encoding.Unicode)
        r.ReadBytes(r.ReadInt32() - 4) ' ALL_HEADERS
        Dim nameLength As UShort = r.ReadUInt16()
        r.ReadBytes(If(nameLength = &HFFFFUS, 2, nameLength * 2)) ' procedure id or name
        r.ReadUInt16() ' option flags
        Dim values As New List(Of NpgsqlParameter)
        While r.BaseStream.Position < r.BaseStream.Length
            Dim name As String = Encoding.Unicode.GetString(r.ReadBytes(r.ReadByte() * 2))
            r.ReadByte() ' status flags
            Dim value As Object
            Select Case r.ReadByte()
                Case &H26 ' INTN
                    r.ReadByte()
                    Select Case r.ReadByte()
                        Case 0 : value = DBNull.Value
                        Case 8 : value = r.ReadInt64()
                        Case Else : value = r.ReadInt32()
                    End Select
                Case &HE7 ' NVARCHAR
                    r.ReadUInt16()
                    r.ReadBytes(5) ' collation
                    Dim length As UShort = r.ReadUInt16()
                    value = If(length = &HFFFFUS, DBNull.Value, CObj(Encoding.Unicode.GetString(r.ReadBytes(length))))
                Case Else
                    ' SQL Server accepts parameters of any type; here anything but int and
                    ' nvarchar ends the request with an error.
                    Throw New NotSupportedException("Only int and nvarchar parameters are supported.")
            End Select
            values.Add(New NpgsqlParameter(name, value))
        End While
        ' The @params declaration, which is the second value, is skipped, so parameter types come
        ' only from the values sent, whereas SQL Server uses the declared types.
        parameters.AddRange(values.Skip(2))
        Return CStr(values(0).Value)
    End Function

    ''' <summary>Runs the SQL on PostgreSQL and writes each result set.</summary>
    Private Sub Execute(ByVal w As BinaryWriter, ByVal pg As NpgsqlConnection, ByVal sql As String, ByVal parameters As List(Of NpgsqlParameter))
        Using cmd As New NpgsqlCommand(sql, pg)
            cmd.Parameters.AddRange(parameters.ToArray())
            Using dr As NpgsqlDataReader = cmd.ExecuteReader()
                Do
                    If dr.FieldCount > 0 Then
                        WriteColumns(w, dr)
                        Dim rows As Long = 0
                        While dr.Read()
                            WriteRow(w, dr)
                            rows += 1
                        End While
                        WriteDone(w, DoneMore Or DoneCount, rows)
                    End If
                Loop While dr.NextResult()
                WriteDone(w, If(dr.RecordsAffected >= 0, DoneCount, 0US), Math.Max(dr.RecordsAffected, 0))
            End Using
        End Using
    End Sub

    ''' <summary>Bytes of an INTN column, or 0 for one sent as NVARCHAR text.</summary>
    Private Function IntegerSize(ByVal type As Type) As Byte
        If type Is GetType(Long) Then Return 8
        If type Is GetType(Integer) OrElse type Is GetType(Short) Then Return 4
        Return 0
    End Function

    Private Sub WriteColumns(ByVal w As BinaryWriter, ByVal dr As NpgsqlDataReader)
        w.Write(CByte(&H81))
        w.Write(CUShort(dr.FieldCount))
        For i As Integer = 0 To dr.FieldCount - 1
            w.Write(0UI) ' user type
            w.Write(1US) ' nullable
            Dim size As Byte = IntegerSize(dr.GetFieldType(i))
            If size > 0 Then
                w.Write(CByte(&H26))
                w.Write(size)
            Else
                ' Columns of any other type are sent as nvarchar text in invariant-culture form,
                ' and smallint goes as a 4-byte int, whereas SQL Server sends each column in its
                ' own type.
                w.Write(CByte(&HE7))
                w.Write(8000US)
                w.Write(Collation)
            End If
            WriteBVarchar(w, dr.GetName(i))
        Next
    End Sub

    Private Sub WriteRow(ByVal w As BinaryWriter, ByVal dr As NpgsqlDataReader)
        w.Write(CByte(&HD1))
        For i As Integer = 0 To dr.FieldCount - 1
            Dim size As Byte = IntegerSize(dr.GetFieldType(i))
            If dr.IsDBNull(i) Then
                If size > 0 Then w.Write(CByte(0)) Else w.Write(&HFFFFUS)
            ElseIf size = 8 Then
                w.Write(size)
                w.Write(dr.GetInt64(i))
            ElseIf size = 4 Then
                w.Write(size)
                w.Write(Convert.ToInt32(dr.GetValue(i)))
            Else
                Dim text As Byte() = Encoding.Unicode.GetBytes(Convert.ToString(dr.GetValue(i), Globalization.CultureInfo.InvariantCulture))
                w.Write(CUShort(text.Length))
                w.Write(text)
            End If
        Next
    End Sub

    Private Sub WriteLoginAck(ByVal w As BinaryWriter)
        Const name As String = "PostgreSQL"
        w.Write(CByte(&HAD))
        w.Write(CUShort(10 + name.Length * 2))
        w.Write(New Byte() {1, &H74, 0, 0, 4}) ' SQL interface, TDS 7.4
        WriteBVarchar(w, name)
        w.Write(New Byte() {11, 0, 0, 0})
        w.Write(CByte(&HE3)) ' ENVCHANGE: collation
        w.Write(8US)
        w.Write(CByte(7))
        w.Write(CByte(5))
        w.Write(Collation)
        w.Write(CByte(0))
    End Sub

    Private Sub WriteError(ByVal w As BinaryWriter, ByVal message As String)
        w.Write(CByte(&HAA))
        w.Write(CUShort(14 + message.Length * 2))
        ' Every error carries number 50000, class 16 and no server name or line, whereas SQL
        ' Server reports each error's own number and details.
        w.Write(50000) ' number
        w.Write(CByte(1)) ' state
        w.Write(CByte(16)) ' class
        w.Write(CUShort(message.Length))
        w.Write(Encoding.Unicode.GetBytes(message))
        w.Write(CByte(0)) ' server name
        w.Write(CByte(0)) ' procedure name
        w.Write(0) ' line number
    End Sub

    Private Sub WriteDone(ByVal w As BinaryWriter, ByVal status As UShort, ByVal count As Long)
        w.Write(CByte(&HFD))
        w.Write(status)
        w.Write(0US)
        w.Write(count)
    End Sub

    Private Sub WriteBVarchar(ByVal w As BinaryWriter, ByVal text As String)
        w.Write(CByte(text.Length))
        w.Write(Encoding.Unicode.GetBytes(text))
    End Sub

End Module
