' Stand-in for SQL Server (not the real thing) for this project's tests and runs.
' Usage: mono SqlServer.exe PORT DBFILE
' Listens on 127.0.0.1:PORT, speaks enough TDS 7.4 for System.Data.SqlClient (prelogin without
' encryption, any login accepted, SQL batches) and keeps the data in the SQLite file DBFILE.
' A new or empty DBFILE gets the ERP tables from erp.sql next to the exe.

Public Module Program

    ' One SQLite connection for the whole process; every statement runs under this lock.
    Public Db As SqliteConnection
    Public ReadOnly DbLock As New Object()
    Private nextSpid As Integer = 51

    Public Function Main(args As String()) As Integer
        If args.Length < 2 Then
            Console.Error.WriteLine("usage: mono SqlServer.exe PORT DBFILE")
            Return 2
        End If
        Dim port As Integer = Integer.Parse(args(0))
        OpenDatabase(Path.GetFullPath(args(1)))

        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("SqlServer stand-in listening on 127.0.0.1:" & port)
        Console.Out.Flush()
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            client.NoDelay = True
            Dim session As New Session(client, Interlocked.Increment(nextSpid))
            Dim t As New Thread(AddressOf session.Run)
            t.IsBackground = True
            t.Start()
        Loop
    End Function

    Private Sub OpenDatabase(dbFile As String)
        Db = New SqliteConnection("Data Source=" & dbFile & ";Version=3;Default Timeout=30")
        Db.Open()
        Using cmd As New SqliteCommand("PRAGMA busy_timeout = 30000", Db)
            cmd.ExecuteNonQuery()
        End Using
        Dim tables As Long
        Using cmd As New SqliteCommand("SELECT count(*) FROM sqlite_master", Db)
            tables = CLng(cmd.ExecuteScalar())
        End Using
        If tables = 0 Then
            Dim schema As String = File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "erp.sql"))
            Using cmd As New SqliteCommand(schema, Db)
                cmd.ExecuteNonQuery()
            End Using
        End If
    End Sub

End Module

' One client connection: reads TDS messages and answers them, one at a time.
Public Class Session

    Private Const PacketSize As Integer = 4096
    Private ReadOnly client As TcpClient
    Private ReadOnly spid As Integer
    Private stream As NetworkStream
    Private database As String = "master"

    Public Sub New(client As TcpClient, spid As Integer)
        Me.client = client
        Me.spid = spid
    End Sub

    Public Sub Run()
        Try
            stream = client.GetStream()
            Do
                Dim type As Integer, status As Integer
                Dim msg As Byte() = ReadMessage(type, status)
                If msg Is Nothing Then Exit Do
                Select Case type
                    Case 18 : Send(PreloginReply())
                    Case 16 : Send(LoginReply(msg))
                    Case 1 : Send(Batch(msg, (status And &H18) <> 0))
                    ' SQL Server cancels the running request on an attention. Here each batch has
                    ' already run to its end before the next message is read, so only the
                    ' acknowledging DONE is sent.
                    Case 6 : Send(AttentionReply())
                    ' SqlClient sends parameterized commands and stored procedure calls as RPC
                    ' requests, which SQL Server runs. This stub answers them, like any type not
                    ' listed above, with an error.
                    Case Else : Send(Unsupported(type))
                End Select
            Loop
        Catch ex As IOException
        Catch ex As SocketException
        Catch ex As ObjectDisposedException
        Finally
            client.Close()
        End Try
    End Sub

    ' ---- packets ----

    ' Reads packets up to the one marked end-of-message; returns the joined payload, or Nothing at end of stream.
    ' status is the first packet's status byte (it carries the reset-connection bits).
    Private Function ReadMessage(ByRef type As Integer, ByRef status As Integer) As Byte()
        Dim payload As New MemoryStream()
        Dim first As Boolean = True
        Do
            Dim header As Byte() = ReadExactly(8)
            If header Is Nothing Then Return Nothing
            Dim length As Integer = (CInt(header(2)) << 8) Or header(3)
            Dim body As Byte() = ReadExactly(length - 8)
            If body Is Nothing Then Return Nothing
            If first Then
                type = header(0)
                status = header(1)
                first = False
            End If
            payload.Write(body, 0, body.Length)
            If (header(1) And 1) <> 0 Then Return payload.ToArray()
        Loop
    End Function

    Private Function ReadExactly(count As Integer) As Byte()
        Dim buf(count - 1) As Byte
        Dim got As Integer = 0
        While got < count
            Dim n As Integer = stream.Read(buf, got, count - got)
            If n <= 0 Then Return Nothing
            got += n
        End While
        Return buf
    End Function

    ' Sends one tabular-result message, split into packets of the agreed size.
    Private Sub Send(data As Byte())
        Dim offset As Integer = 0
        Dim packetId As Integer = 1
        Do
            Dim size As Integer = Math.Min(PacketSize - 8, data.Length - offset)
            Dim last As Boolean = offset + size >= data.Length
            Dim packet(size + 7) As Byte
            packet(0) = 4
            packet(1) = CByte(If(last, 1, 0))
            packet(2) = CByte((size + 8) >> 8)
            packet(3) = CByte((size + 8) And &HFF)
            packet(4) = CByte((spid >> 8) And &HFF)
            packet(5) = CByte(spid And &HFF)
            packet(6) = CByte(packetId And &HFF)
            Buffer.BlockCopy(data, offset, packet, 8, size)
            stream.Write(packet, 0, packet.Length)
            offset += size
            packetId += 1
            If last Then Exit Do
        Loop
        stream.Flush()
    End Sub

    ' ---- login ----

    Private Function PreloginReply() As Byte()
        ' options: VERSION, ENCRYPTION (2 = not supported), INSTOPT, THREADID, MARS; then their data
        Dim w As New TdsWriter()
        Dim dataAt As Integer = 5 * 5 + 1
        Dim lengths As Integer() = {6, 1, 1, 0, 1}
        For i As Integer = 0 To 4
            w.U8(i)
            w.U8(dataAt >> 8) : w.U8(dataAt And &HFF)
            w.U8(lengths(i) >> 8) : w.U8(lengths(i) And &HFF)
            dataAt += lengths(i)
        Next
        w.U8(&HFF)
        w.Bytes(New Byte() {12, 0, &H7, &HD0, 0, 0})
        w.U8(2)
        w.U8(0)
        w.U8(0)
        Return w.ToArray()
    End Function

    Private Function LoginReply(login As Byte()) As Byte()
        ' The password is not checked; only the database name is taken (offset/length pair at 68).
        If login.Length >= 72 Then
            Dim off As Integer = BitConverter.ToUInt16(login, 68)
            Dim len As Integer = BitConverter.ToUInt16(login, 70)
            ' Unlike SQL Server, which fails the login when the named database does not exist, any
            ' name is accepted here. It is only echoed back in the ENVCHANGE, and every session
            ' uses the same SQLite file.
            If len > 0 AndAlso off + len * 2 <= login.Length Then database = Encoding.Unicode.GetString(login, off, len * 2)
        End If
        Dim w As New TdsWriter()
        w.EnvChange(1, database, "master")
        w.U8(&HE3) : w.U16(8) : w.U8(7) : w.U8(5) : w.Bytes(TdsWriter.Collation) : w.U8(0)
        w.EnvChange(4, CStr(PacketSize), CStr(PacketSize))
        Dim name As String = "SqlServer stand-in"
        w.U8(&HAD) : w.U16(1 + 4 + 1 + name.Length * 2 + 4)
        w.U8(1)
        w.Bytes(New Byte() {&H74, 0, 0, 4})
        w.BVarChar(name)
        w.Bytes(New Byte() {12, 0, &H7, &HD0})
        w.Done(0, 0, 0)
        Return w.ToArray()
    End Function

    ' ---- requests ----

    Private Function AttentionReply() As Byte()
        Dim w As New TdsWriter()
        w.Done(TdsWriter.DoneAttn, 0, 0)
        Return w.ToArray()
    End Function

    Private Function Unsupported(type As Integer) As Byte()
        Dim w As New TdsWriter()
        w.ErrorToken(50000, "SqlServer stand-in: TDS request type " & type & " is not supported (only SQL batches)")
        w.Done(TdsWriter.DoneError, 0, 0)
        Return w.ToArray()
    End Function

    Private Function Batch(msg As Byte(), reset As Boolean) As Byte()
        ' ALL_HEADERS comes first (its total length is its first DWORD); then the UCS-2 text.
        Dim skip As Integer = 0
        If msg.Length >= 4 Then
            Dim total As Long = BitConverter.ToUInt32(msg, 0)
            If total >= 4 AndAlso total <= msg.Length AndAlso total < 1024 Then skip = CInt(total)
        End If
        Dim sql As String = Encoding.Unicode.GetString(msg, skip, msg.Length - skip)

        Dim w As New TdsWriter()
        If reset Then w.U8(&HE3) : w.U16(3) : w.U8(18) : w.U8(0) : w.U8(0)
        Dim statements As List(Of String)
        Try
            statements = Translator.Translate(sql)
        Catch ex As Exception
            w.ErrorToken(50000, "SqlServer stand-in could not translate the batch: " & ex.Message)
            w.Done(TdsWriter.DoneError, 0, 0)
            Return w.ToArray()
        End Try
        If statements.Count = 0 Then w.Done(0, 0, 0)
        For i As Integer = 0 To statements.Count - 1
            Dim more As Integer = If(i < statements.Count - 1, TdsWriter.DoneMore, 0)
            Try
                ' Where SQL Server runs the batch's T-SQL itself and serves sessions in parallel,
                ' this stub runs the translated SQLite statements one at a time under DbLock on
                ' the single shared connection.
                SyncLock Program.DbLock
                    Execute(statements(i), w, more)
                End SyncLock
            Catch ex As Exception
                Dim text As String = ex.Message.Trim().Replace(vbCrLf, ": ").Replace(vbLf, ": ")
                Console.Error.WriteLine("SqlServer stand-in: " & text & " in: " & statements(i))
                ' Every failure reaches the client as error number 50000 with SQLite's message,
                ' not SQL Server's own number for that kind of error, so code that checks
                ' SqlException.Number sees 50000.
                w.ErrorToken(50000, text)
                w.Done(TdsWriter.DoneError, 0, 0)
                Exit For
            End Try
        Next
        Return w.ToArray()
    End Function

    ' Runs one SQLite statement and writes its result set (or row count) followed by DONE.
    Private Sub Execute(sql As String, w As TdsWriter, more As Integer)
        Dim verb As String = Regex.Match(sql, "^\s*(\w+)").Groups(1).Value.ToUpperInvariant()
        Using cmd As New SqliteCommand(sql, Program.Db)
            Dim r As SqliteDataReader = cmd.ExecuteReader()
            Try
                If r.FieldCount > 0 Then
                    Dim n As Integer = r.FieldCount
                    Dim names(n - 1) As String, declared(n - 1) As String
                    For k As Integer = 0 To n - 1
                        names(k) = r.GetName(k)
                        declared(k) = ""
                        Try
                            declared(k) = r.GetDataTypeName(k)
                        Catch ex As Exception
                        End Try
                    Next
                    Dim rows As New List(Of Object())
                    While r.Read()
                        Dim row(n - 1) As Object
                        For k As Integer = 0 To n - 1
                            row(k) = ReadValue(r, k)
                        Next
                        rows.Add(row)
                    End While
                    w.ResultSet(names, declared, rows)
                    w.Done(TdsWriter.DoneCount Or more, &HC1, rows.Count)
                    Return
                End If
            Finally
                r.Close()
            End Try
            Select Case verb
                Case "INSERT" : w.Done(TdsWriter.DoneCount Or more, &HC3, r.RecordsAffected)
                Case "UPDATE" : w.Done(TdsWriter.DoneCount Or more, &HC5, r.RecordsAffected)
                Case "DELETE" : w.Done(TdsWriter.DoneCount Or more, &HC4, r.RecordsAffected)
                Case Else : w.Done(more, 0, 0)
            End Select
        End Using
    End Sub

    ' Mono.Data.Sqlite converts by declared type; when that fails the text is taken, else NULL.
    Private Function ReadValue(r As SqliteDataReader, k As Integer) As Object
        Try
            If r.IsDBNull(k) Then Return DBNull.Value
            Return r.GetValue(k)
        Catch ex As Exception
            Try
                Return r.GetString(k)
            Catch ex2 As Exception
                Return DBNull.Value
            End Try
        End Try
    End Function

End Class
