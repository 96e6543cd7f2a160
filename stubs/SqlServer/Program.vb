' STAND-IN: a small replacement for SQL Server, which can't be had here. It listens on 127.0.0.1,
' speaks the part of TDS 7.4 that System.Data.SqlClient uses (PRELOGIN without TLS, LOGIN7, SQL
' batches, begin/commit/rollback requests) and runs each statement on one SQLite database file.
' Usage: SqlServer <port> <database file> [script.sql ...]   (the scripts run once at start)
Module Program

    ' SQL_Latin1_General_CP1_CI_AS: LCID 0x0409 with its flags, sort id 52.
    Private ReadOnly COLLATION As Byte() = {&H9, &H4, &HD0, &H0, &H34}
    Private m_DbFile As String
    Private m_Transactions As Long

    Function Main(ByVal args() As String) As Integer
        If args.Length < 2 Then
            Console.Error.WriteLine("usage: SqlServer <port> <database file> [script.sql ...]")
            Return 2
        End If
        m_DbFile = args(1)
        Using db As SqliteConnection = OpenDb()
            For Each script As String In args.Skip(2)
                Using cm As SqliteCommand = db.CreateCommand()
                    cm.CommandText = Translate(File.ReadAllText(script))
                    cm.ExecuteNonQuery()
                End Using
            Next
        End Using
        Dim listener As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        listener.Start()
        Console.WriteLine("listening on 127.0.0.1:" & args(0))
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Dim t As New Thread(Sub() Serve(client))
            t.IsBackground = True
            t.Start()
        Loop
    End Function

    Private Function OpenDb() As SqliteConnection
        Dim db As New SqliteConnection("Data Source=" & m_DbFile)
        db.Open()
        Return db
    End Function

    ' T-SQL that SQLite can't parse. A table read WITH (UPDLOCK...) first takes SQLite's write lock,
    ' with a delete of no rows, so that a second such read waits until the first transaction ends.
    Private Function Translate(ByVal sql As String) As String
        Dim locked As RegularExpressions.Match = RegularExpressions.Regex.Match(sql, "(\w+)(\s+WITH\s*\(\s*UPDLOCK[^)]*\))", RegularExpressions.RegexOptions.IgnoreCase)
        If locked.Success Then
            ' SQLite's write lock covers the whole database file, so this read holds off writers
            ' to every table until its transaction ends. SQL Server's UPDLOCK locks only what the
            ' statement reads.
            sql = "DELETE FROM " & locked.Groups(1).Value & " WHERE 0; " & sql.Remove(locked.Groups(2).Index, locked.Groups(2).Length)
        End If
        Return RegularExpressions.Regex.Replace(sql, "\bIsNull\s*\(", "IFNULL(", RegularExpressions.RegexOptions.IgnoreCase)
    End Function

    ' One client connection, with its own SQLite connection, until the client closes.
    Private Sub Serve(ByVal client As TcpClient)
        Dim descriptor As Byte() = New Byte(7) {}
        Try
            Using stream As NetworkStream = client.GetStream(), db As SqliteConnection = OpenDb()
                Do
                    Dim type As Byte
                    Dim msg As Byte() = ReadMessage(stream, type)
                    If msg Is Nothing Then Exit Do
                    Dim reply As New MemoryStream
                    Dim w As New BinaryWriter(reply)
                    Select Case type
                        Case 18 : PreLogin(w)
                        Case 16 : Login(w, msg)
                        Case 1 : Batch(w, db, Encoding.Unicode.GetString(msg, BitConverter.ToInt32(msg, 0), msg.Length - BitConverter.ToInt32(msg, 0)))
                        Case 14 : TransactionRequest(w, db, BitConverter.ToUInt16(msg, BitConverter.ToInt32(msg, 0)), descriptor)
                        ' An attention message is answered at once with DONE_ATTN and nothing is
                        ' cancelled. Each batch has already run to its end before the next message
                        ' is read.
                        Case 6 : Done(w, &H20, 0)
                    End Select
                    Send(stream, reply.ToArray())
                Loop
            End Using
        Catch ex As IOException
        Finally
            client.Dispose()
        End Try
    End Sub

    ' A whole message: the payloads of its packets up to the one whose status has 0x01.
    Private Function ReadMessage(ByVal stream As Stream, ByRef type As Byte) As Byte()
        Dim msg As New MemoryStream
        Dim header(7) As Byte
        Do
            If Not ReadExact(stream, header) Then Return Nothing
            type = header(0)
            Dim payload(header(2) * 256 + header(3) - 9) As Byte
            If Not ReadExact(stream, payload) Then Return Nothing
            msg.Write(payload, 0, payload.Length)
        Loop Until (header(1) And 1) = 1
        Return msg.ToArray()
    End Function

    Private Function ReadExact(ByVal stream As Stream, ByVal buffer As Byte()) As Boolean
        Dim got As Integer = 0
        Do While got < buffer.Length
            Dim n As Integer = stream.Read(buffer, got, buffer.Length - got)
            If n = 0 Then Return False
            got += n
        Loop
        Return True
    End Function

    ' Sends a reply as type 4 packets of at most 4096 bytes.
    Private Sub Send(ByVal stream As Stream, ByVal data As Byte())
        Dim offset As Integer = 0
        Dim id As Integer = 1
        Do
            Dim n As Integer = Math.Min(4088, data.Length - offset)
            Dim last As Boolean = offset + n = data.Length
            Dim len As Integer = n + 8
            stream.Write({4, If(last, 1, 0), CByte(len >> 8), CByte(len And &HFF), 0, 0, CByte(id And &HFF), 0}, 0, 8)
            stream.Write(data, offset, n)
            offset += n
            id += 1
            If last Then Exit Do
        Loop
    End Sub

    ' B_VARCHAR: a length in characters, then UTF-16.
    Private Function BVarChar(ByVal s As String) As Byte()
        Return New Byte() {CByte(s.Length)}.Concat(Encoding.Unicode.GetBytes(s)).ToArray()
    End Function

    ' B_VARBYTE: a length in bytes, then the bytes.
    Private Function BVarByte(ByVal b As Byte()) As Byte()
        Return New Byte() {CByte(b.Length)}.Concat(b).ToArray()
    End Function

    Private Sub EnvChange(ByVal w As BinaryWriter, ByVal type As Byte, ByVal newValue As Byte(), ByVal oldValue As Byte())
        w.Write(CByte(&HE3))
        w.Write(CUShort(1 + newValue.Length + oldValue.Length))
        w.Write(type)
        w.Write(newValue)
        w.Write(oldValue)
    End Sub

    Private Sub Done(ByVal w As BinaryWriter, ByVal status As UShort, ByVal count As Long)
        w.Write(CByte(&HFD))
        w.Write(status)
        w.Write(CUShort(0))
        w.Write(count)
    End Sub

    Private Sub PreLogin(ByVal w As BinaryWriter)
        ' VERSION, ENCRYPTION = 2 (not supported), INSTOPT, THREADID, MARS: each token, offset, length.
        Dim lengths As Integer() = {6, 1, 1, 4, 1}
        Dim offset As Integer = lengths.Length * 5 + 1
        For i As Integer = 0 To lengths.Length - 1
            w.Write({CByte(i), CByte(offset >> 8), CByte(offset And &HFF), 0, CByte(lengths(i))})
            offset += lengths(i)
        Next
        w.Write(CByte(&HFF))
        w.Write(New Byte() {16, 0, 0, 0, 0, 0, 2, 0, 0, 0, 0, 0, 0})
    End Sub

    ' The login's fields are not checked.
    Private Sub Login(ByVal w As BinaryWriter, ByVal msg As Byte())
        ' The database is always reported as master, whatever the login asked for. SQL Server
        ' switches to the requested database.
        EnvChange(w, 1, BVarChar("master"), BVarChar("master"))
        EnvChange(w, 7, BVarByte(COLLATION), {0})
        Dim progName As Byte() = BVarChar("stand-in")
        w.Write(CByte(&HAD))
        w.Write(CUShort(1 + 4 + progName.Length + 4))
        w.Write(CByte(1))
        w.Write({msg(7), msg(6), msg(5), msg(4)})
        w.Write(progName)
        w.Write(New Byte() {16, 0, 0, 0})
        EnvChange(w, 4, BVarChar("4096"), BVarChar("4096"))
        Done(w, 0, 0)
    End Sub

    Private Sub TransactionRequest(ByVal w As BinaryWriter, ByVal db As SqliteConnection, ByVal request As UShort, ByVal descriptor As Byte())
        Try
            Select Case request
                Case 5
                    Execute(db, "BEGIN")
                    BitConverter.GetBytes(Interlocked.Increment(m_Transactions)).CopyTo(descriptor, 0)
                    EnvChange(w, 8, BVarByte(descriptor), {0})
                Case 7
                    Execute(db, "COMMIT")
                    EnvChange(w, 9, {0}, BVarByte(descriptor))
                Case 8
                    Execute(db, "ROLLBACK")
                    EnvChange(w, 10, {0}, BVarByte(descriptor))
            End Select
            Done(w, 0, 0)
        Catch ex As SqliteException
            SqlError(w, ex.Message)
        End Try
    End Sub

    Private Sub Execute(ByVal db As SqliteConnection, ByVal sql As String)
        Using cm As SqliteCommand = db.CreateCommand()
            cm.CommandText = sql
            cm.ExecuteNonQuery()
        End Using
    End Sub

    ' An ERROR token with the message, then DONE with DONE_ERROR, so that SqlClient throws.
    Private Sub SqlError(ByVal w As BinaryWriter, ByVal message As String)
        w.BaseStream.SetLength(0)
        Dim text As Byte() = Encoding.Unicode.GetBytes(message)
        Dim server As Byte() = BVarChar("stand-in")
        w.Write(CByte(&HAA))
        w.Write(CUShort(4 + 1 + 1 + 2 + text.Length + server.Length + 1 + 4))
        ' Every error goes out as number 50000, state 1 and class 16, rather than the number and
        ' severity SQL Server would give the failure.
        w.Write(50000)
        w.Write(CByte(1))
        w.Write(CByte(16))
        w.Write(CUShort(message.Length))
        w.Write(text)
        w.Write(server)
        w.Write(CByte(0))
        w.Write(1)
        Done(w, 2, 0)
    End Sub

    ' Each result set as COLMETADATA, its ROWs and a DONE with the row count; a statement without
    ' rows gives a DONE with the count of rows changed.
    Private Sub Batch(ByVal w As BinaryWriter, ByVal db As SqliteConnection, ByVal sql As String)
        Try
            Using cm As SqliteCommand = db.CreateCommand()
                cm.CommandText = Translate(sql)
                Using rd As SqliteDataReader = cm.ExecuteReader()
                    Do
                        If rd.FieldCount > 0 Then
                            Dim rows As New List(Of Object())
                            Do While rd.Read()
                                Dim values(rd.FieldCount - 1) As Object
                                rd.GetValues(values)
                                rows.Add(values)
                            Loop
                            WriteRows(w, rd, rows)
                            Done(w, &H11, rows.Count)
                        End If
                    Loop While rd.NextResult()
                    Done(w, If(rd.RecordsAffected >= 0, &H10US, 0US), Math.Max(rd.RecordsAffected, 0))
                End Using
            End Using
        Catch ex As SqliteException
            SqlError(w, ex.Message)
        End Try
    End Sub

    ' A column whose non-NULL values are all integers goes as bigint, all numbers as float, else
    ' as NVARCHAR.
    Private Sub WriteRows(ByVal w As BinaryWriter, ByVal rd As SqliteDataReader, ByVal rows As List(Of Object()))
        Dim kinds(rd.FieldCount - 1) As Byte
        w.Write(CByte(&H81))
        w.Write(CUShort(rd.FieldCount))
        For i As Integer = 0 To rd.FieldCount - 1
            ' SQL Server sends each column's declared type. Here a date, decimal or bit column
            ' arrives as bigint, float or text depending only on the values SQLite returns, and
            ' with no rows every column is reported as bigint.
            kinds(i) = &H26
            For Each row As Object() In rows
                If TypeOf row(i) Is Double AndAlso kinds(i) = &H26 Then
                    kinds(i) = &H6D
                ElseIf Not (TypeOf row(i) Is Long OrElse TypeOf row(i) Is Double OrElse TypeOf row(i) Is DBNull) Then
                    kinds(i) = &HE7
                End If
            Next
            w.Write(0UI)
            w.Write(CUShort(1))
            w.Write(kinds(i))
            If kinds(i) = &HE7 Then
                w.Write(CUShort(8000))
                w.Write(COLLATION)
            Else
                w.Write(CByte(8))
            End If
            w.Write(BVarChar(rd.GetName(i)))
        Next
        For Each row As Object() In rows
            w.Write(CByte(&HD1))
            For i As Integer = 0 To row.Length - 1
                If TypeOf row(i) Is DBNull Then
                    If kinds(i) = &HE7 Then w.Write(&HFFFFUS) Else w.Write(CByte(0))
                ElseIf kinds(i) = &H26 Then
                    w.Write(CByte(8))
                    w.Write(CLng(row(i)))
                ElseIf kinds(i) = &H6D Then
                    w.Write(CByte(8))
                    w.Write(Convert.ToDouble(row(i)))
                Else
                    Dim text As Byte() = Encoding.Unicode.GetBytes(Convert.ToString(row(i), Globalization.CultureInfo.InvariantCulture))
                    w.Write(CUShort(text.Length))
                    w.Write(text)
                End If
            Next
        Next
    End Sub

End Module
