' Stand-in for SQL Server, for running and testing dbLoadGenerator where no SQL Server can be had.
' It listens on this machine's loopback and speaks the part of TDS that System.Data.SqlClient uses
' for ExecuteNonQuery: PRELOGIN (no encryption), LOGIN7 and SQL batches. Each client connection
' gets its own PostgreSQL session, opened with the login's user, password and database, and every
' batch runs there. No rows are sent back: a batch answers with its row count or with an error.
' Settings (environment): TDS_PORT (1433), PG_HOST (localhost), PG_PORT (5432).
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports Npgsql

Module Program

    Sub Main()
        Dim listener As New TcpListener(IPAddress.Loopback, CInt(Setting("TDS_PORT", "1433")))
        listener.Start()
        Console.WriteLine("SQL Server stand-in listening on " & listener.LocalEndpoint.ToString)
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Dim session As New Thread(Sub() Call New Session(client).Serve())
            session.IsBackground = True
            session.Start()
        Loop
    End Sub

    Function Setting(ByVal name As String, ByVal fallback As String) As String
        Dim value As String = Environment.GetEnvironmentVariable(name)
        Return If(String.IsNullOrEmpty(value), fallback, value)
    End Function

End Module

''' <summary>
''' One client connection: reads TDS messages and answers each until the client goes away.
''' </summary>
Class Session
    Const SqlBatch As Byte = &H1, Reply As Byte = &H4, Login7 As Byte = &H10, PreLogin As Byte = &H12
    Const DoneCount As Short = &H10, DoneError As Short = &H2

    Private ReadOnly client As TcpClient
    Private ReadOnly stream As NetworkStream
    Private pg As NpgsqlConnection

    Sub New(ByVal client As TcpClient)
        Me.client = client
        stream = client.GetStream()
    End Sub

    Sub Serve()
        Try
            Dim type As Byte
            Dim message As Byte() = ReadMessage(type)
            Do While message IsNot Nothing
                Select Case type
                    Case PreLogin
                        ' VERSION (15.0) and ENCRYPTION = not supported, so the client goes on without TLS
                        Send(New Byte() {0, 0, 11, 0, 6, 1, 0, 17, 0, 1, &HFF, 15, 0, 0, 0, 0, 0, 2})
                    Case Login7
                        If Not Login(message) Then Exit Do
                    Case SqlBatch
                        Batch(message)
                End Select
                message = ReadMessage(type)
            Loop
        Catch ex As IOException
            ' the client went away
        Finally
            If pg IsNot Nothing Then pg.Dispose()
            client.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Joins the packets of one message; Nothing when the connection is closed.
    ''' </summary>
    Private Function ReadMessage(ByRef type As Byte) As Byte()
        Dim message As New MemoryStream
        Dim header(7) As Byte
        Do
            If Not ReadExactly(header) Then Return Nothing
            type = header(0)
            Dim payload(header(2) * 256 + header(3) - 9) As Byte
            If Not ReadExactly(payload) Then Return Nothing
            message.Write(payload, 0, payload.Length)
        Loop Until (header(1) And 1) = 1
        Return message.ToArray()
    End Function

    Private Function ReadExactly(ByVal buffer As Byte()) As Boolean
        Dim done As Integer = 0
        Do While done < buffer.Length
            Dim n As Integer = stream.Read(buffer, done, buffer.Length - done)
            If n = 0 Then Return False
            done += n
        Loop
        Return True
    End Function

    ''' <summary>
    ''' Sends a reply message in packets of at most 4096 bytes.
    ''' </summary>
    Private Sub Send(ByVal payload As Byte())
        Dim offset As Integer = 0
        Dim packetId As Byte = 1
        Do
            Dim size As Integer = Math.Min(4088, payload.Length - offset)
            Dim last As Boolean = offset + size = payload.Length
            Dim length As Integer = size + 8
            stream.Write(New Byte() {Reply, If(last, CByte(1), CByte(0)), CByte(length >> 8), CByte(length And &HFF), 0, 0, packetId, 0}, 0, 8)
            stream.Write(payload, offset, size)
            offset += size
            packetId = CByte((packetId + 1) And &HFF)
        Loop Until offset = payload.Length
        stream.Flush()
    End Sub

    ''' <summary>
    ''' LOGIN7: opens the PostgreSQL session with the login's user, password and database.
    ''' </summary>
    Private Function Login(ByVal p As Byte()) As Boolean
        Dim password As Byte() = Field(p, 44)
        For i As Integer = 0 To password.Length - 1
            ' TDS sends each password byte with its nibbles swapped and XORed with A5
            Dim b As Integer = password(i) Xor &HA5
            password(i) = CByte(((b << 4) Or (b >> 4)) And &HFF)
        Next
        Dim database As String = Encoding.Unicode.GetString(Field(p, 68))
        Dim builder As New NpgsqlConnectionStringBuilder
        builder.Host = Setting("PG_HOST", "localhost")
        builder.Port = CInt(Setting("PG_PORT", "5432"))
        builder.Username = Encoding.Unicode.GetString(Field(p, 40))
        builder.Password = Encoding.Unicode.GetString(password)
        If database <> "" Then builder.Database = database

        Dim reply As New MemoryStream
        Dim w As New BinaryWriter(reply)
        Try
            pg = New NpgsqlConnection(builder.ConnectionString)
            pg.Open()
        Catch ex As Exception
            WriteError(w, 18456, 14, ex)
            WriteDone(w, DoneError, 0)
            Send(reply.ToArray())
            Return False
        End Try

        ' ENVCHANGE: the database is now pg.Database
        Dim name As Byte() = BVarChar(pg.Database)
        w.Write(CByte(&HE3))
        w.Write(CShort(name.Length + 2))
        w.Write(CByte(1))
        w.Write(name)
        w.Write(CByte(0))
        ' LOGINACK: T-SQL interface, TDS 7.4
        Dim program As Byte() = BVarChar("SQL Server stand-in")
        w.Write(CByte(&HAD))
        w.Write(CShort(program.Length + 9))
        w.Write(New Byte() {1, &H74, 0, 0, 4})
        w.Write(program)
        w.Write(New Byte() {15, 0, 0, 0})
        WriteDone(w, 0, 0)
        Send(reply.ToArray())
        Return True
    End Function

    ''' <summary>
    ''' SQL batch: runs the text after the ALL_HEADERS block on the PostgreSQL session.
    ''' </summary>
    Private Sub Batch(ByVal p As Byte())
        Dim headers As Integer = BitConverter.ToInt32(p, 0)
        Dim sql As String = Encoding.Unicode.GetString(p, headers, p.Length - headers)
        ' The server cache statements have PostgreSQL's nearest counterparts
        Select Case sql.Trim().ToUpperInvariant()
            Case "DBCC FREEPROCCACHE" : sql = "DISCARD PLANS"
            Case "DBCC DROPCLEANBUFFERS" : sql = "DISCARD ALL"
        End Select

        Dim reply As New MemoryStream
        Dim w As New BinaryWriter(reply)
        Try
            Using cmd As New NpgsqlCommand(sql, pg)
                Dim rows As Integer = cmd.ExecuteNonQuery()
                WriteDone(w, If(rows >= 0, DoneCount, 0S), Math.Max(rows, 0))
            End Using
        Catch ex As Exception
            WriteError(w, 50000, 16, ex)
            WriteDone(w, DoneError, 0)
        End Try
        Send(reply.ToArray())
    End Sub

    ''' <summary>
    ''' The bytes of a LOGIN7 text field, whose offset and length in characters stand at position at.
    ''' </summary>
    Private Shared Function Field(ByVal p As Byte(), ByVal at As Integer) As Byte()
        Dim start As Integer = BitConverter.ToUInt16(p, at)
        Dim bytes(BitConverter.ToUInt16(p, at + 2) * 2 - 1) As Byte
        Array.Copy(p, start, bytes, 0, bytes.Length)
        Return bytes
    End Function

    Private Shared Function BVarChar(ByVal s As String) As Byte()
        Dim text As Byte() = Encoding.Unicode.GetBytes(s)
        Dim result(text.Length) As Byte
        result(0) = CByte(s.Length)
        text.CopyTo(result, 1)
        Return result
    End Function

    ''' <summary>
    ''' ERROR token with PostgreSQL's own message text, where PostgreSQL gave one.
    ''' </summary>
    Private Shared Sub WriteError(ByVal w As BinaryWriter, ByVal number As Integer, ByVal severity As Byte, ByVal ex As Exception)
        Dim message As String = If(TypeOf ex Is PostgresException, CType(ex, PostgresException).MessageText, ex.Message)
        Dim text As Byte() = Encoding.Unicode.GetBytes(message)
        w.Write(CByte(&HAA))
        w.Write(CShort(text.Length + 14))
        w.Write(number)
        w.Write(CByte(1))
        w.Write(severity)
        w.Write(CShort(message.Length))
        w.Write(text)
        w.Write(New Byte() {0, 0})
        w.Write(0)
    End Sub

    Private Shared Sub WriteDone(ByVal w As BinaryWriter, ByVal status As Short, ByVal rows As Long)
        w.Write(CByte(&HFD))
        w.Write(status)
        w.Write(0S)
        w.Write(rows)
    End Sub

End Class
