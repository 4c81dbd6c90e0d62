' Stand-in for SQL Server: listens on 127.0.0.1:1433, speaks the part of TDS that this program's
' SqlClient calls use (no encryption, transactions or long values) and hands every statement to
' SQLite. Usage: SqlServer.exe DATABASE-FILE SCHEMA-SCRIPT; the script runs when the file is new.
' The database is attached as dbo, so [dbo].[Table] names work; every column goes back as NVARCHAR.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports Mono.Data.Sqlite

Module SqlServer
    Private ReadOnly db As New SqliteConnection("Data Source=:memory:")
    Private ReadOnly Collation As Byte() = {9, 4, &HD0, 0, &H34}

    Sub Main(args As String())
        Dim isNew = Not File.Exists(args(0))
        db.Open()
        Dim attach As New SqliteCommand("ATTACH DATABASE @file AS dbo", db)
        attach.Parameters.AddWithValue("@file", args(0))
        attach.ExecuteNonQuery()
        If isNew Then Call New SqliteCommand(File.ReadAllText(args(1)), db).ExecuteNonQuery()
        Dim listener As New TcpListener(IPAddress.Loopback, 1433)
        listener.Start()
        Do
            Dim client = listener.AcceptTcpClient()
            client.NoDelay = True
            Call New Thread(Sub() Serve(client.GetStream())) With {.IsBackground = True}.Start()
        Loop
    End Sub

    Private Sub Serve(stream As NetworkStream)
        Try
            Do
                Dim message As New MemoryStream(), header As Byte()
                Do
                    header = ReadBytes(stream, 8)
                    Dim size = header(2) * 256 + header(3) - 8
                    message.Write(ReadBytes(stream, size), 0, size)
                Loop Until (header(1) And 1) = 1
                message.Position = 0
                Dim request As New BinaryReader(message), reply As New BinaryWriter(New MemoryStream())
                Select Case header(0)
                    Case &H12 ' PRELOGIN: encryption not supported
                        reply.Write(New Byte() {1, 0, 6, 0, 1, &HFF, 2})
                    Case &H10 ' LOGIN7: collation, LOGINACK, DONE
                        ' Any login is accepted without checking the user name or password, unlike
                        ' SQL Server, which rejects bad credentials.
                        reply.Write(New Byte() {&HE3, 8, 0, 7, 5}) : reply.Write(Collation) : reply.Write(CByte(0))
                        reply.Write(CByte(&HAD)) : reply.Write(CShort(28)) : reply.Write(New Byte() {1, &H74, 0, 0, 4})
                        WriteName(reply, "SqlServer") : reply.Write(1)
                        Done(reply, &HFD, 0, 0, 0)
                    Case 1 ' SQL batch
                        request.ReadBytes(request.ReadInt32() - 4)
                        Execute(reply, New SqliteCommand(Encoding.Unicode.GetString(request.ReadBytes(CInt(message.Length - message.Position))), db), &HFD)
                        Done(reply, &HFD, 0, 0, 0)
                    Case 3 ' RPC sp_executesql: statement, declarations, then the parameters
                        request.ReadBytes(request.ReadInt32() - 4 + 6)
                        Dim command As New SqliteCommand(db), i = 0
                        While message.Position < message.Length
                            Dim name = Encoding.Unicode.GetString(request.ReadBytes(2 * request.ReadByte()))
                            request.ReadBytes(9) ' status, NVARCHAR, maximum length, collation
                            ' Each parameter is read as NVARCHAR with a two-byte length, whatever
                            ' type the client declares, unlike SQL Server, which decodes each
                            ' declared type.
                            Dim size = request.ReadUInt16()
                            Dim value As Object = If(size = &HFFFF, DBNull.Value, Encoding.Unicode.GetString(request.ReadBytes(size)))
                            If i = 0 Then command.CommandText = value
                            If i > 1 Then command.Parameters.AddWithValue(name, value)
                            i += 1
                        End While
                        Execute(reply, command, &HFF)
                        Done(reply, &HFE, 0, 0, 0)
                End Select
                Send(stream, CType(reply.BaseStream, MemoryStream).ToArray())
            Loop
        Catch ex As IOException
        End Try
    End Sub

    Private Sub Execute(reply As BinaryWriter, command As SqliteCommand, doneToken As Byte)
        Try
            ' One lock on the single shared connection runs statements from all clients one at a
            ' time, unlike SQL Server, which runs sessions concurrently.
            SyncLock db
                Using reader = command.ExecuteReader()
                    If reader.FieldCount = 0 Then
                        Done(reply, doneToken, &H11, 0, reader.RecordsAffected)
                        Return
                    End If
                    reply.Write(CByte(&H81)) : reply.Write(CShort(reader.FieldCount))
                    For i = 0 To reader.FieldCount - 1
                        reply.Write(0) : reply.Write(CShort(1)) : reply.Write(New Byte() {&HE7, &H40, &H1F}) : reply.Write(Collation)
                        WriteName(reply, reader.GetName(i))
                    Next
                    Dim rows = 0
                    While reader.Read()
                        reply.Write(CByte(&HD1))
                        For i = 0 To reader.FieldCount - 1
                            If reader.IsDBNull(i) Then
                                reply.Write(UShort.MaxValue)
                            Else
                                Dim text = Encoding.Unicode.GetBytes(reader.GetValue(i).ToString())
                                reply.Write(CUShort(text.Length)) : reply.Write(text)
                            End If
                        Next
                        rows += 1
                    End While
                    Done(reply, doneToken, &H11, &HC1, rows)
                End Using
            End SyncLock
        Catch ex As SqliteException
            Dim text = Encoding.Unicode.GetBytes(ex.Message)
            ' Every SQLite failure goes back with the same fixed error number, state and class,
            ' unlike SQL Server, whose error numbers identify the error.
            reply.Write(CByte(&HAA)) : reply.Write(CUShort(14 + text.Length))
            reply.Write(50000) : reply.Write(New Byte() {1, 16}) : reply.Write(CUShort(ex.Message.Length)) : reply.Write(text)
            reply.Write(CShort(0)) : reply.Write(0)
            Done(reply, doneToken, 2, 0, 0)
        End Try
    End Sub

    Private Sub WriteName(reply As BinaryWriter, name As String)
        reply.Write(CByte(name.Length)) : reply.Write(Encoding.Unicode.GetBytes(name))
    End Sub

    Private Sub Done(reply As BinaryWriter, token As Byte, status As Short, command As Short, rows As Long)
        reply.Write(token) : reply.Write(status) : reply.Write(command) : reply.Write(rows)
    End Sub

    Private Function ReadBytes(stream As Stream, count As Integer) As Byte()
        Dim buffer(count - 1) As Byte, done = 0
        While done < count
            Dim read = stream.Read(buffer, done, count - done)
            If read = 0 Then Throw New EndOfStreamException()
            done += read
        End While
        Return buffer
    End Function

    ''' <summary>Sends a reply in packets of at most 4096 bytes, one write each.</summary>
    Private Sub Send(stream As Stream, payload As Byte())
        Dim offset = 0
        Do
            Dim size = Math.Min(4088, payload.Length - offset)
            Dim packet(size + 7) As Byte
            packet(0) = 4 : packet(1) = If(offset + size = payload.Length, 1, 0)
            packet(2) = (size + 8) >> 8 : packet(3) = (size + 8) And &HFF : packet(6) = 1
            Array.Copy(payload, offset, packet, 8, size)
            stream.Write(packet, 0, packet.Length)
            offset += size
        Loop Until offset = payload.Length
    End Sub
End Module
