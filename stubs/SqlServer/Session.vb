' One client connection of the SQL Server stand-in: TDS messages in, PostgreSQL results out.
Imports System.Net.Sockets
Imports Npgsql

Public Class Session
    Private ReadOnly client As TcpClient
    Private ReadOnly stream As NetworkStream
    Private ReadOnly pgConnectionString As String
    Private pg As NpgsqlConnection
    Private version As UInteger = &H71000001UI

    Public Sub New(ByVal c As TcpClient, ByVal pgConnection As String)
        client = c
        stream = c.GetStream()
        pgConnectionString = pgConnection
    End Sub

    Public Sub Run()
        Try
            Do
                Dim type As Byte
                Dim msg() As Byte = ReadMessage(type)
                If msg Is Nothing Then Exit Do
                Select Case type
                    Case &H12 : Send(&H4, Prelogin())
                    Case &H10 : Login(msg)
                    Case &H1 : Batch(msg)
                    Case &H3 : Rpc(msg)
                    ' An attention gets its acknowledging DONE at once; each request runs to its
                    ' end before the next message is read, so nothing is cancelled, unlike SQL
                    ' Server.
                    Case &H6 : Send(&H4, Done(&H20, 0))
                    Case Else : Send(&H4, ErrorTokens("Unsupported TDS message " & type))
                End Select
            Loop
        Catch ex As IOException
        Finally
            If pg IsNot Nothing Then pg.Dispose()
            client.Close()
        End Try
    End Sub

#Region "Packets"
    ''' <summary>One message: the payloads of its packets up to the one marked last; Nothing at end of stream.</summary>
    Private Function ReadMessage(ByRef type As Byte) As Byte()
        Dim all As New MemoryStream
        Do
            Dim header(7) As Byte
            If Not ReadFully(header) Then Return Nothing
            type = header(0)
            Dim body(((CInt(header(2)) << 8) Or header(3)) - 9) As Byte
            If Not ReadFully(body) Then Return Nothing
            all.Write(body, 0, body.Length)
            If (header(1) And 1) = 1 Then Return all.ToArray()
        Loop
    End Function

    Private Function ReadFully(ByVal buffer() As Byte) As Boolean
        Dim got As Integer
        Do While got < buffer.Length
            Dim n As Integer = stream.Read(buffer, got, buffer.Length - got)
            If n = 0 Then Return False
            got += n
        Loop
        Return True
    End Function

    Private Sub Send(ByVal type As Byte, ByVal payload() As Byte)
        Const Size As Integer = 4088
        Dim offset As Integer
        Dim id As Byte = 1
        Do
            Dim n As Integer = Math.Min(Size, payload.Length - offset)
            Dim last As Boolean = offset + n >= payload.Length
            Dim header() As Byte = {type, CByte(If(last, 1, 0)), CByte((n + 8) >> 8), CByte((n + 8) And 255), 0, 0, id, 0}
            stream.Write(header, 0, 8)
            stream.Write(payload, offset, n)
            offset += n
            id = CByte((id + 1) And 255)
            If last Then Exit Do
        Loop
        stream.Flush()
    End Sub
#End Region

#Region "Login"
    ''' <summary>Answers the prelogin: a server version, and no encryption.</summary>
    Private Function Prelogin() As Byte()
        Return New Byte() {0, 0, 11, 0, 6, 1, 0, 17, 0, 1, &HFF, 10, 0, 0, 0, 0, 0, 2}
    End Function

    ''' <summary>Takes the client's TDS version and opens the PostgreSQL connection.</summary>
    Private Sub Login(ByVal msg() As Byte)
        ' The login record's user name and password are never read: the login succeeds whenever
        ' PostgreSQL opens, where SQL Server would check them.
        version = BitConverter.ToUInt32(msg, 4)
        If version > &H74000004UI Then version = &H74000004UI
        Dim w As New Tokens(Me)
        Try
            pg = New NpgsqlConnection(pgConnectionString)
            pg.Open()
        Catch ex As Exception
            Send(&H4, ErrorTokens("Login failed: " & ex.Message))
            Return
        End Try
        Dim name() As Byte = Encoding.Unicode.GetBytes("SQL Server stand-in")
        w.Byte(&HAD)
        w.WriteUShort(CUShort(1 + 4 + 1 + name.Length + 4))
        w.Byte(1)
        w.Bytes(New Byte() {CByte(version >> 24), CByte((version >> 16) And 255), CByte((version >> 8) And 255), CByte(version And 255)})
        w.Byte(CByte(name.Length \ 2))
        w.Bytes(name)
        w.Bytes(New Byte() {10, 0, 0, 0})
        ' The collation SqlClient sends its strings with.
        w.Byte(&HE3)
        w.WriteUShort(8)
        w.Bytes(New Byte() {7, 5})
        w.Bytes(Tokens.Collation)
        w.Byte(0)
        w.Bytes(Done(0, 0))
        Send(&H4, w.ToArray())
    End Sub

    Public ReadOnly Property Tds72 As Boolean
        Get
            Return version >= &H72000000UI
        End Get
    End Property
#End Region

#Region "Requests"
    Private Sub Batch(ByVal msg() As Byte)
        Dim start As Integer = If(Tds72, BitConverter.ToInt32(msg, 0), 0)
        Execute(Encoding.Unicode.GetString(msg, start, msg.Length - start), New List(Of NpgsqlParameter))
    End Sub

    ''' <summary>An sp_executesql call: the statement, its declarations, then the values.</summary>
    Private Sub Rpc(ByVal msg() As Byte)
        Dim r As New RpcReader(msg, If(Tds72, BitConverter.ToInt32(msg, 0), 0))
        Dim proc As String = r.ProcName()
        r.ReadUShort()
        Dim values As New List(Of KeyValuePair(Of String, Object))
        Try
            Do While r.More
                values.Add(r.Parameter())
            Loop
        Catch ex As FormatException
            Send(&H4, ErrorTokens(ex.Message))
            Return
        End Try
        If proc <> "sp_executesql" AndAlso proc <> "10" Then
            Send(&H4, ErrorTokens("Only sp_executesql is served, not " & proc))
            Return
        End If
        Dim params As New List(Of NpgsqlParameter)
        ' The declarations in values(1) are not parsed: each parameter takes the type of the value
        ' sent, while SQL Server types it as declared there.
        For i As Integer = 2 To values.Count - 1
            params.Add(TSql.Parameter(values(i).Key, values(i).Value))
        Next
        Execute(CStr(values(0).Value), params)
    End Sub

    Private Sub Execute(ByVal sql As String, ByVal params As List(Of NpgsqlParameter))
        Dim w As New Tokens(Me)
        Try
            Using cmd As New NpgsqlCommand(TSql.ToPostgres(sql), pg)
                cmd.Parameters.AddRange(params.ToArray())
                Using reader As NpgsqlDataReader = cmd.ExecuteReader()
                    Do
                        If reader.FieldCount > 0 Then
                            w.Results(reader)
                        Else
                            w.Bytes(Done(&H10, Math.Max(reader.RecordsAffected, 0)))
                        End If
                    Loop While reader.NextResult()
                End Using
            End Using
            Send(&H4, w.ToArray())
        Catch ex As Exception When TypeOf ex Is NpgsqlException OrElse TypeOf ex Is InvalidOperationException
            Console.WriteLine("error: " & ex.Message & " in " & sql)
            Send(&H4, ErrorTokens(ex.Message))
        End Try
    End Sub
#End Region

#Region "Tokens"
    ''' <summary>A DONE token: status (0x10 count, 0x02 error, 0x20 attention) and row count.</summary>
    Public Function Done(ByVal status As UShort, ByVal count As Long) As Byte()
        Dim w As New Tokens(Me)
        w.Byte(&HFD)
        w.WriteUShort(status)
        w.WriteUShort(&HC1)
        If Tds72 Then w.Bytes(BitConverter.GetBytes(count)) Else w.Bytes(BitConverter.GetBytes(CInt(count)))
        Return w.ToArray()
    End Function

    ''' <summary>An ERROR token, which the client raises as a SqlException, and the closing DONE.</summary>
    Private Function ErrorTokens(ByVal message As String) As Byte()
        Dim w As New Tokens(Me)
        Dim text() As Byte = Encoding.Unicode.GetBytes(message)
        Dim server() As Byte = Encoding.Unicode.GetBytes("stand-in")
        w.Byte(&HAA)
        w.WriteUShort(CUShort(4 + 1 + 1 + 2 + text.Length + 1 + server.Length + 1 + If(Tds72, 4, 2)))
        ' Every error goes out as number 50000, state 1, class 16, whatever PostgreSQL reported,
        ' so a client's SqlException.Number cannot tell errors apart as it can with SQL Server's
        ' own numbers.
        w.Bytes(BitConverter.GetBytes(50000))
        w.Byte(1)
        w.Byte(16)
        w.WriteUShort(CUShort(text.Length \ 2))
        w.Bytes(text)
        w.Byte(CByte(server.Length \ 2))
        w.Bytes(server)
        w.Byte(0)
        If Tds72 Then w.Bytes(BitConverter.GetBytes(1)) Else w.WriteUShort(1)
        w.Bytes(Done(2, 0))
        Return w.ToArray()
    End Function
#End Region
End Class
