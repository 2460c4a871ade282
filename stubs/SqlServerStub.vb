' SQL Server stand-in: no SQL Server can be had here. It answers only SQL Server's login handshake
' (PRELOGIN without encryption, then LOGIN7) on 127.0.0.1, so that Run Connection Test has a server
' to talk to. It accepts a login only for the database, user and password it was started with:
'   mono SqlServerStub.exe <port> <database> <user> <password>
' No queries, no TLS.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Public Module SqlServerStub
    Private Const ServerName As String = "SqlServerStub"

    Public Sub Main(ByVal args As String())
        Dim listener As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        listener.Start()
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Dim worker As New Thread(Sub() Serve(client, args(1), args(2), args(3)))
            worker.IsBackground = True
            worker.Start()
        Loop
    End Sub

    ' Serves one connection on its own until the client leaves or sends what this stand-in doesn't answer.
    Private Sub Serve(ByVal client As TcpClient, ByVal database As String, ByVal user As String, ByVal password As String)
        Using client
            Dim stream As NetworkStream = client.GetStream()
            Dim type As Byte
            Dim data As Byte() = ReadMessage(stream, type)
            Do While data IsNot Nothing
                Select Case type
                    Case &H12
                        WriteMessage(stream, PreloginAnswer())
                    Case &H10
                        Dim answer As Byte() = LoginAnswer(data, database, user, password)
                        WriteMessage(stream, answer)
                        If answer(0) = &HAA Then Exit Do
                    Case Else
                        Exit Do
                End Select
                data = ReadMessage(stream, type)
            Loop
        End Using
    End Sub

    ' Reads the packets of one message and returns their data, or Nothing once the client has left.
    Private Function ReadMessage(ByVal stream As Stream, ByRef type As Byte) As Byte()
        Dim data As New MemoryStream()
        Dim header(7) As Byte
        Do
            If Not ReadFully(stream, header) Then Return Nothing
            type = header(0)
            Dim body(header(2) * 256 + header(3) - 9) As Byte
            If Not ReadFully(stream, body) Then Return Nothing
            data.Write(body, 0, body.Length)
        Loop Until (header(1) And 1) = 1
        Return data.ToArray()
    End Function

    Private Function ReadFully(ByVal stream As Stream, ByVal buffer As Byte()) As Boolean
        Dim done As Integer = 0
        Do While done < buffer.Length
            Dim count As Integer
            Try
                count = stream.Read(buffer, done, buffer.Length - done)
            Catch ex As IOException
                Return False
            End Try
            If count = 0 Then Return False
            done += count
        Loop
        Return True
    End Function

    Private Sub WriteMessage(ByVal stream As Stream, ByVal data As Byte())
        Dim length As Integer = data.Length + 8
        Dim header As Byte() = {&H4, &H1, CByte(length \ 256), CByte(length Mod 256), 0, 0, 1, 0}
        stream.Write(header, 0, header.Length)
        stream.Write(data, 0, data.Length)
    End Sub

    ' VERSION, ENCRYPTION (not supported), INSTOPT, THREADID and MARS.
    Private Function PreloginAnswer() As Byte()
        Dim values As Byte()() = {New Byte() {15, 0, 7, 208, 0, 0}, New Byte() {2}, New Byte() {0}, New Byte() {0, 0, 0, 0}, New Byte() {0}}
        Dim answer As New MemoryStream()
        Dim offset As Integer = values.Length * 5 + 1
        For token As Integer = 0 To values.Length - 1
            answer.Write(New Byte() {CByte(token), 0, CByte(offset), 0, CByte(values(token).Length)}, 0, 5)
            offset += values(token).Length
        Next
        answer.WriteByte(&HFF)
        For Each value As Byte() In values
            answer.Write(value, 0, value.Length)
        Next
        Return answer.ToArray()
    End Function

    ' Checks the user, password and database of a LOGIN7 message and answers with LOGINACK or with SQL Server's error.
    Private Function LoginAnswer(ByVal login As Byte(), ByVal database As String, ByVal user As String, ByVal password As String) As Byte()
        Dim loginUser As String = LoginString(login, 40, False)
        Dim loginDatabase As String = LoginString(login, 68, False)
        Dim answer As New BinaryWriter(New MemoryStream(), Encoding.Unicode)
        If loginUser <> user OrElse LoginString(login, 44, True) <> password Then
            WriteError(answer, 18456, 14, "Login failed for user '" & loginUser & "'.")
        ElseIf loginDatabase <> database Then
            WriteError(answer, 4060, 11, "Cannot open database """ & loginDatabase & """ requested by the login. The login failed.")
        Else
            Dim ack As BinaryWriter = Token(answer, &HAD)
            ack.Write(CByte(1))
            ack.Write(New Byte() {&H74, 0, 0, 4})
            WriteBVarChar(ack, ServerName)
            ack.Write(New Byte() {15, 0, 7, 208})
            EndToken(answer, ack)
            WriteEnvChange(answer, 1, database)
            WriteEnvChange(answer, 4, "4096")
            WriteDone(answer, 0)
        End If
        Return CType(answer.BaseStream, MemoryStream).ToArray()
    End Function

    ' The string at the (offset, length) pair that starts at position; a password's bytes are hidden by
    ' XOR with &HA5 after a swap of their nibbles.
    Private Function LoginString(ByVal login As Byte(), ByVal position As Integer, ByVal hidden As Boolean) As String
        Dim offset As Integer = BitConverter.ToUInt16(login, position)
        Dim bytes(BitConverter.ToUInt16(login, position + 2) * 2 - 1) As Byte
        Array.Copy(login, offset, bytes, 0, bytes.Length)
        If hidden Then
            For i As Integer = 0 To bytes.Length - 1
                Dim b As Integer = bytes(i) Xor &HA5
                bytes(i) = CByte(((b And &HF) << 4) Or (b >> 4))
            Next
        End If
        Return Encoding.Unicode.GetString(bytes)
    End Function

    Private Sub WriteError(ByVal answer As BinaryWriter, ByVal number As Integer, ByVal errorClass As Byte, ByVal message As String)
        Dim info As BinaryWriter = Token(answer, &HAA)
        info.Write(number)
        info.Write(CByte(1))
        info.Write(errorClass)
        info.Write(CUShort(message.Length))
        info.Write(Encoding.Unicode.GetBytes(message))
        WriteBVarChar(info, ServerName)
        WriteBVarChar(info, "")
        info.Write(1)
        EndToken(answer, info)
        WriteDone(answer, 2)
    End Sub

    Private Sub WriteEnvChange(ByVal answer As BinaryWriter, ByVal type As Byte, ByVal value As String)
        Dim change As BinaryWriter = Token(answer, &HE3)
        change.Write(type)
        WriteBVarChar(change, value)
        WriteBVarChar(change, value)
        EndToken(answer, change)
    End Sub

    Private Sub WriteDone(ByVal answer As BinaryWriter, ByVal status As UShort)
        answer.Write(CByte(&HFD))
        answer.Write(status)
        answer.Write(CUShort(0))
        answer.Write(CULng(0))
    End Sub

    Private Sub WriteBVarChar(ByVal writer As BinaryWriter, ByVal value As String)
        writer.Write(CByte(value.Length))
        writer.Write(Encoding.Unicode.GetBytes(value))
    End Sub

    ' A token of UInt16 length: its type goes to answer now, its body once EndToken knows the length.
    Private Function Token(ByVal answer As BinaryWriter, ByVal type As Byte) As BinaryWriter
        answer.Write(type)
        Return New BinaryWriter(New MemoryStream())
    End Function

    Private Sub EndToken(ByVal answer As BinaryWriter, ByVal body As BinaryWriter)
        Dim bytes As Byte() = CType(body.BaseStream, MemoryStream).ToArray()
        answer.Write(CUShort(bytes.Length))
        answer.Write(bytes)
    End Sub
End Module
