' Part of the SQL Server stand-in: one client connection, speaking the TDS protocol (version 7.2, as
' SQL Server 2005 does) without encryption: pre-login, SQL login, SQL batches and sp_executesql calls.
Public Class TdsSession
    Private Const Tabular As Byte = 4, DoneMore As Short = 1, DoneError As Short = 2, DoneCount As Short = &H10
    Private Const Done As Byte = &HFD, DoneProc As Byte = &HFE, DoneInProc As Byte = &HFF, SelectCommand As Short = &HC1
    Friend Shared ReadOnly Collation As Byte() = {9, 4, &HD0, 0, &H34}

    Private ReadOnly client As TcpClient
    Private ReadOnly stream As NetworkStream
    Private ReadOnly server As Databases
    Private ReadOnly login As String
    Private ReadOnly password As String
    Private packetSize As Integer = 4096
    Private database As String

    Public Sub New(client As TcpClient, server As Databases, login As String, password As String)
        Me.client = client
        Me.stream = client.GetStream()
        Me.server = server
        Me.login = login
        Me.password = password
    End Sub

    Public Sub Run()
        Try
            Do
                Dim type As Byte
                Dim message As Byte() = ReadMessage(type)
                If message Is Nothing Then Exit Do
                Select Case type
                    Case &H12 ' pre-login: version 9.0.1399, encryption not supported
                        Send(New Byte() {0, 0, 21, 0, 6, 1, 0, 27, 0, 1, 2, 0, 28, 0, 1, 4, 0, 29, 0, 1, &HFF, 9, 0, 5, &H77, 0, 0, 2, 0, 0})
                    Case &H10
                        If Not SignIn(message) Then Exit Do
                    Case 1
                        Dim headers As Integer = BitConverter.ToInt32(message, 0)
                        Send(Answer(Encoding.Unicode.GetString(message, headers, message.Length - headers), New List(Of SqliteParameter), Done))
                    Case 3
                        Send(RemoteCall(New BinaryReader(New MemoryStream(message))))
                    Case 6 ' attention
                        Dim tokens As New TokenWriter
                        tokens.Done(Done, &H20, 0, 0)
                        Send(tokens.ToArray())
                End Select
            Loop
        Catch ex As IOException
        Catch ex As Exception
            Console.Error.WriteLine(ex)
        Finally
            client.Close()
        End Try
    End Sub

    ' Reads one message, whatever the number of packets it spans; Nothing when the client has gone.
    Private Function ReadMessage(ByRef type As Byte) As Byte()
        Dim message As New MemoryStream
        Dim header(7) As Byte
        Do
            If Not ReadFully(header) Then Return Nothing
            type = header(0)
            Dim body((header(2) * 256 + header(3)) - 9) As Byte
            If Not ReadFully(body) Then Return Nothing
            message.Write(body, 0, body.Length)
        Loop Until (header(1) And 1) = 1
        Return message.ToArray()
    End Function

    Private Function ReadFully(buffer As Byte()) As Boolean
        Dim done As Integer = 0
        While done < buffer.Length
            Dim count As Integer = stream.Read(buffer, done, buffer.Length - done)
            If count = 0 Then Return False
            done += count
        End While
        Return True
    End Function

    Private Sub Send(payload As Byte())
        Dim offset As Integer = 0, packet As Byte = 1
        Do
            Dim size As Integer = Math.Min(packetSize - 8, payload.Length - offset)
            Dim last As Boolean = offset + size = payload.Length
            Dim length As Integer = size + 8
            stream.Write(New Byte() {Tabular, If(last, 1, 0), CByte(length >> 8), CByte(length And &HFF), 0, 0, packet, 0}, 0, 8)
            stream.Write(payload, offset, size)
            offset += size
            packet = CByte((packet + 1) And &HFF)
        Loop Until offset = payload.Length
    End Sub

    ' LOGIN7: takes the one login and password of the settings, on a database that master lists.
    Private Function SignIn(message As Byte()) As Boolean
        Dim text As Func(Of Integer, String) = Function(at) Encoding.Unicode.GetString(message, BitConverter.ToUInt16(message, at), 2 * BitConverter.ToUInt16(message, at + 2))
        Dim user As String = text(40)
        Dim secret(2 * BitConverter.ToUInt16(message, 46) - 1) As Byte
        For i = 0 To secret.Length - 1
            Dim b As Integer = message(BitConverter.ToUInt16(message, 44) + i) Xor &HA5
            secret(i) = CByte(((b << 4) Or (b >> 4)) And &HFF)
        Next
        Dim wanted As String = text(68)
        ' In this stub an empty database name always means master, whereas SQL Server opens the
        ' login's default database.
        If wanted = "" Then wanted = "master"
        Dim tokens As New TokenWriter
        If user <> login OrElse Encoding.Unicode.GetString(secret) <> password Then
            tokens.ServerError(New ServerError(18456, 14, "Login failed for user '" & user & "'."))
        Else
            database = server.Find(wanted)
            If database Is Nothing Then
                tokens.ServerError(New ServerError(4060, 11, "Cannot open database """ & wanted & """ requested by the login. The login failed."))
                tokens.ServerError(New ServerError(18456, 14, "Login failed for user '" & user & "'."))
            End If
        End If
        If database Is Nothing Then
            tokens.Done(Done, DoneError, 0, 0)
            Send(tokens.ToArray())
            Return False
        End If
        packetSize = BitConverter.ToInt32(message, 8)
        tokens.EnvChange(1, database, "master")
        tokens.Write(New Byte() {&HE3, 8, 0, 7, 5}) ' the server's collation
        tokens.Write(Collation)
        tokens.Write(CByte(0))
        tokens.EnvChange(4, packetSize.ToString(), "4096")
        tokens.Write(New Byte() {&HAD, 28, 0, 1, &H72, 9, 0, 2, 9}) ' LOGINACK: TDS 7.2, version 9.0.1399
        tokens.Write(Encoding.Unicode.GetBytes("stand-in "))
        tokens.Write(New Byte() {9, 0, 5, &H77})
        tokens.Done(Done, 0, 0, 0)
        Send(tokens.ToArray())
        Return True
    End Function

    ' RPC: sp_executesql, its statement first, then the declaration of the parameters and their values.
    Private Function RemoteCall(reader As BinaryReader) As Byte()
        reader.BaseStream.Position = reader.ReadInt32()
        Dim name As UShort = reader.ReadUInt16()
        Dim procedure As String = If(name = &HFFFF, reader.ReadUInt16().ToString(), Encoding.Unicode.GetString(reader.ReadBytes(2 * name)))
        reader.ReadUInt16()
        Dim parameters As New List(Of SqliteParameter)
        While reader.BaseStream.Position < reader.BaseStream.Length
            Dim parameterName As String = Encoding.Unicode.GetString(reader.ReadBytes(2 * reader.ReadByte()))
            reader.ReadByte()
            parameters.Add(New SqliteParameter(parameterName, If(ReadValue(reader), DBNull.Value)))
        End While
        ' In this stub any procedure other than sp_executesql answers error 2812, whereas SQL
        ' Server runs any stored procedure that exists.
        If procedure <> "10" AndAlso procedure.ToLowerInvariant() <> "sp_executesql" Then
            Dim tokens As New TokenWriter
            tokens.ServerError(New ServerError(2812, 16, "Could not find stored procedure '" & procedure & "'."))
            tokens.Done(DoneProc, DoneError, 0, 0)
            Return tokens.ToArray()
        End If
        Return Answer(CStr(parameters(0).Value), parameters.Skip(2), DoneProc)
    End Function

    ' A parameter's value, for the Unicode string types that SqlClient sends (NVARCHAR and NCHAR).
    Private Shared Function ReadValue(reader As BinaryReader) As String
        Dim type As Byte = reader.ReadByte()
        If type <> &HE7 AndAlso type <> &HEF Then Throw New IOException("Parameter type " & type & " is not supported.")
        Dim maximum As UShort = reader.ReadUInt16()
        reader.ReadBytes(5)
        If maximum <> &HFFFF Then
            Dim length As UShort = reader.ReadUInt16()
            Return If(length = &HFFFF, Nothing, Encoding.Unicode.GetString(reader.ReadBytes(length)))
        End If
        If reader.ReadUInt64() = UInt64.MaxValue Then Return Nothing
        Dim value As New MemoryStream
        Dim chunk As Integer = reader.ReadInt32()
        While chunk > 0
            value.Write(reader.ReadBytes(chunk), 0, chunk)
            chunk = reader.ReadInt32()
        End While
        Return Encoding.Unicode.GetString(value.ToArray())
    End Function

    ' Runs the SQL and writes its result sets, then the closing DONE with the rows changed, or the error.
    Private Function Answer(sql As String, parameters As IEnumerable(Of SqliteParameter), closing As Byte) As Byte()
        Dim tokens As New TokenWriter
        Try
            Dim affected As Integer
            For Each result In server.Execute(database, sql, parameters, affected)
                tokens.Results(result)
                tokens.Done(If(closing = Done, Done, DoneInProc), DoneMore Or DoneCount, SelectCommand, result.Rows.Count)
            Next
            tokens.Done(closing, If(affected >= 0, DoneCount, 0), 0, Math.Max(affected, 0))
        Catch ex As Exception When TypeOf ex Is SqliteException OrElse TypeOf ex Is ServerError
            ' SQLite's errors reach the client under number 50000 with SQLite's text, for example
            ' "no such table: Nowhere". SQL Server would report a missing table as error 208,
            ' "Invalid object name".
            tokens.ServerError(If(TryCast(ex, ServerError), New ServerError(50000, 16, ex.Message)))
            tokens.Done(closing, DoneError, 0, 0)
        End Try
        Return tokens.ToArray()
    End Function
End Class
