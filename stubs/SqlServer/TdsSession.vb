' Part of the SQL Server stand-in: one client connection, its TDS packets and messages.
Imports System.IO
Imports System.Net.Sockets
Imports System.Text

Public Class TdsSession

    Private Const PacketLimit As Integer = 4096
    Private ReadOnly client As TcpClient
    Private ReadOnly stream As NetworkStream
    Private ReadOnly database As SqliteBackend

    Public Sub New(ByVal client As TcpClient, ByVal database As SqliteBackend)
        Me.client = client
        Me.stream = client.GetStream()
        Me.database = database
    End Sub

    Public Sub Run()
        Try
            Do
                Dim type As Byte
                Dim payload = ReadMessage(type)
                If payload Is Nothing Then Exit Do
                Select Case type
                    Case &H12 : Send(PreLoginResponse())
                    Case &H10 : Send(LoginResponse(payload))
                    Case &H1 : Send(database.Execute(Encoding.Unicode.GetString(payload, HeadersLength(payload), payload.Length - HeadersLength(payload)), New List(Of KeyValuePair(Of String, Object)), False))
                    Case &H3 : Send(RunProcedure(payload))
                    Case &H6
                        Dim tokens As New TokenWriter
                        tokens.Done(&HFD, TokenWriter.DoneAttention, 0, 0)
                        Send(tokens)
                End Select
            Loop
        Catch ex As IOException
        Catch ex As ObjectDisposedException
        Finally
            client.Close()
        End Try
    End Sub

    ''' <summary>Reads packets until end-of-message; Nothing when the client has gone.</summary>
    Private Function ReadMessage(ByRef type As Byte) As Byte()
        Dim message As New MemoryStream
        Do
            Dim header = ReadExactly(8)
            If header Is Nothing Then Return Nothing
            type = header(0)
            Dim body = ReadExactly((CInt(header(2)) << 8 Or header(3)) - 8)
            If body Is Nothing Then Return Nothing
            message.Write(body, 0, body.Length)
            If (header(1) And 1) = 1 Then Return message.ToArray()
        Loop
    End Function

    Private Function ReadExactly(ByVal count As Integer) As Byte()
        Dim buffer(count - 1) As Byte
        Dim done = 0
        While done < count
            Dim n = stream.Read(buffer, done, count - done)
            If n = 0 Then Return Nothing
            done += n
        End While
        Return buffer
    End Function

    ''' <summary>Sends a tabular-result message in packets of at most PacketLimit bytes.</summary>
    Private Sub Send(ByVal tokens As TokenWriter)
        Dim data = tokens.ToArray()
        Dim offset = 0
        Dim packetId As Byte = 1
        Do
            ' Every packet is cut at 4096 bytes even when the login reported a different size,
            ' whereas SQL Server sends packets of the size agreed at login.
            Dim size = Math.Min(PacketLimit - 8, data.Length - offset)
            Dim last = offset + size >= data.Length
            Dim header() As Byte = {4, CByte(If(last, 1, 0)), CByte((size + 8) >> 8), CByte((size + 8) And &HFF), 0, 0, packetId, 0}
            stream.Write(header, 0, 8)
            stream.Write(data, offset, size)
            offset += size
            packetId = CByte((packetId + 1) Mod 256)
            If last Then Exit Do
        Loop
    End Sub

    ''' <summary>Version 15.0, no encryption, no instance name check, no MARS.</summary>
    Private Function PreLoginResponse() As TokenWriter
        Dim options()() As Byte = {New Byte() {0, &HF, 0, 7, &HD0, 0, 0}, New Byte() {1, 2}, New Byte() {2, 0}, New Byte() {4, 0}}
        Dim tokens As New TokenWriter
        Dim offset = options.Length * 5 + 1
        For Each opt In options
            tokens.Bytes(opt(0), CByte(offset >> 8), CByte(offset And &HFF), 0, CByte(opt.Length - 1))
            offset += opt.Length - 1
        Next
        tokens.Bytes(&HFF)
        For Each opt In options
            tokens.Bytes(opt.Skip(1).ToArray())
        Next
        Return tokens
    End Function

    ''' <summary>
    ''' Any login is accepted: the credentials in the LOGIN7 payload are never checked, whereas SQL
    ''' Server refuses a failed login with an error token and ends the session.
    ''' </summary>
    Private Function LoginResponse(ByVal login As Byte()) As TokenWriter
        Dim tokens As New TokenWriter
        tokens.EnvChange(1, "calbeVel", "master")
        tokens.EnvChangeCollation()
        tokens.EnvChange(4, BitConverter.ToInt32(login, 8).ToString(), "4096")
        tokens.LoginAck("Microsoft SQL Server")
        tokens.Done(&HFD, 0, 0, 0)
        Return tokens
    End Function

    Private Shared Function HeadersLength(ByVal payload As Byte()) As Integer
        Return BitConverter.ToInt32(payload, 0)
    End Function

    ''' <summary>Runs an RPC call to sp_executesql: the statement, its declarations, then the values.</summary>
    Private Function RunProcedure(ByVal payload As Byte()) As TokenWriter
        Dim reader As New BinaryReader(New MemoryStream(payload))
        reader.BaseStream.Position = HeadersLength(payload)
        Dim nameLength = reader.ReadUInt16()
        Dim procedure = If(nameLength = &HFFFF, "sp_executesql#" & reader.ReadUInt16(), Encoding.Unicode.GetString(reader.ReadBytes(nameLength * 2)))
        reader.ReadUInt16()
        Dim values As New List(Of KeyValuePair(Of String, Object))
        While reader.BaseStream.Position < payload.Length
            Dim name = Encoding.Unicode.GetString(reader.ReadBytes(reader.ReadByte() * 2))
            reader.ReadByte()
            values.Add(New KeyValuePair(Of String, Object)(name, ReadValue(reader)))
        End While
        ' A call to any procedure other than sp_executesql ends the connection through the
        ' IOException caught in Run, whereas SQL Server runs the named procedure and reports
        ' failures as error tokens.
        If procedure <> "sp_executesql#10" AndAlso Not procedure.EndsWith("sp_executesql", StringComparison.OrdinalIgnoreCase) Then
            Throw New IOException("Only sp_executesql is served, not " & procedure)
        End If
        ' The second value, the parameter declarations, is dropped without being checked against
        ' the values after it, unlike SQL Server, which rejects a call whose values do not match
        ' its declarations.
        Return database.Execute(CStr(values(0).Value), values.Skip(2).ToList(), True)
    End Function

    ''' <summary>
    ''' Reads one parameter's TYPE_INFO and value. GUIDs become their lower-case text and datetimes
    ''' the stand-in's canonical text, the forms in which the database keeps them.
    ''' </summary>
    Private Shared Function ReadValue(ByVal reader As BinaryReader) As Object
        Dim type = reader.ReadByte()
        Select Case type
            Case &H24, &H26, &H68, &H6D, &H6F
                reader.ReadByte()
                Dim length = reader.ReadByte()
                If length = 0 Then Return DBNull.Value
                Return FixedValue(type, reader.ReadBytes(length))
            Case &H30, &H32 : Return FixedValue(&H26, reader.ReadBytes(1))
            Case &H34 : Return FixedValue(&H26, reader.ReadBytes(2))
            Case &H38 : Return FixedValue(&H26, reader.ReadBytes(4))
            Case &H7F : Return FixedValue(&H26, reader.ReadBytes(8))
            Case &H3E : Return FixedValue(&H6D, reader.ReadBytes(8))
            Case &H3D : Return FixedValue(&H6F, reader.ReadBytes(8))
            Case &HE7, &HEF, &HA5, &HAD
                Dim maxLength = reader.ReadUInt16()
                Dim isText = type = &HE7 OrElse type = &HEF
                If isText Then reader.ReadBytes(5)
                Dim data As Byte()
                If maxLength = &HFFFF Then
                    data = ReadPartLengthPrefixed(reader)
                Else
                    Dim length = reader.ReadUInt16()
                    data = If(length = &HFFFF, Nothing, reader.ReadBytes(length))
                End If
                If data Is Nothing Then Return DBNull.Value
                Return If(isText, CObj(Encoding.Unicode.GetString(data)), data)
            Case &H63, &H22
                reader.ReadInt32()
                If type = &H63 Then reader.ReadBytes(5)
                Dim length = reader.ReadInt32()
                If length = -1 Then Return DBNull.Value
                Dim data = reader.ReadBytes(length)
                Return If(type = &H63, CObj(Encoding.Unicode.GetString(data)), data)
        End Select
        ' A parameter of any type not listed above closes the connection instead of being read,
        ' whereas SQL Server accepts those types too.
        Throw New IOException("TDS type 0x" & type.ToString("X2") & " is not served")
    End Function

    Private Shared Function FixedValue(ByVal type As Byte, ByVal data As Byte()) As Object
        Select Case type
            Case &H24 : Return New Guid(data).ToString()
            Case &H6D : Return If(data.Length = 4, CDbl(BitConverter.ToSingle(data, 0)), BitConverter.ToDouble(data, 0))
            Case &H6F : Return SqliteBackend.CanonicalDate(BitConverter.ToInt32(data, 0), BitConverter.ToUInt32(data, 4))
        End Select
        Select Case data.Length
            Case 1 : Return CLng(data(0))
            Case 2 : Return CLng(BitConverter.ToInt16(data, 0))
            Case 4 : Return CLng(BitConverter.ToInt32(data, 0))
        End Select
        Return BitConverter.ToInt64(data, 0)
    End Function

    Private Shared Function ReadPartLengthPrefixed(ByVal reader As BinaryReader) As Byte()
        If reader.ReadUInt64() = ULong.MaxValue Then Return Nothing
        Dim data As New MemoryStream
        Do
            Dim chunk = reader.ReadInt32()
            If chunk = 0 Then Return data.ToArray()
            data.Write(reader.ReadBytes(chunk), 0, chunk)
        Loop
    End Function

End Class
