' One client connection of the stand-in server: TDS packets in, token streams out.
Public Class Session
    Public Spid As Short
    Public HostName As String = ""
    Public ProgramName As String = ""
    Public InitialDatabase As String = "master"
    Public Database As String = "master"
    Public LastBatch As DateTime = DateTime.Now
    Public ReadOnly Client As TcpClient
    Private ReadOnly Server As Server
    Private ReadOnly Stream As NetworkStream
    Private PacketSize As Integer = 4096

    Public Sub New(ByVal server As Server, ByVal client As TcpClient)
        Me.Server = server
        Me.Client = client
        Stream = client.GetStream()
    End Sub

    Public Sub Run()
        Try
            Do
                Dim type As Byte, status As Byte
                Dim m As Byte() = ReadMessage(type, status)
                If m Is Nothing Then Exit Do
                Dim r As New Reply()
                Select Case type
                    Case &H12 ' PRELOGIN: version 8.0.2039, no encryption, no MARS
                        Send(&H4, New Byte() {0, 0, 26, 0, 6, 1, 0, 32, 0, 1, 2, 0, 33, 0, 1, 3, 0, 34, 0, 0, 4, 0, 34, 0, 1, &HFF,
                                              8, 0, 7, &HF7, 0, 0, 2, 0, 0})
                        Continue Do
                    Case &H10
                        If Not Login(m, r) Then
                            Send(&H4, r.ToArray())
                            Exit Do
                        End If
                    Case &H1, &H3
                        ' A pooled connection that is reused asks for a reset: back to its first database.
                        If (status And &H8) <> 0 Then Database = InitialDatabase
                        LastBatch = DateTime.Now
                        Dim pos As Integer = CInt(BitConverter.ToUInt32(m, 0)) ' past ALL_HEADERS
                        If type = &H1 Then
                            Execute(Encoding.Unicode.GetString(m, pos, m.Length - pos), New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase), r)
                        Else
                            r.InProc = True
                            Dim values As New List(Of String)
                            Dim names As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                            If Not ReadRpc(m, pos, values, names) Then
                                ' Only sp_executesql is accepted here; SQL Server runs any
                                ' procedure sent by RPC.
                                r.Fail(New ServerError(2812, "Could not find stored procedure."))
                            Else
                                Execute(values(0), names, r)
                            End If
                            r.ReturnStatus()
                        End If
                    Case &H6 ' attention
                        ' Attention is only acknowledged here, unlike SQL Server, which cancels
                        ' the running request.
                        r.Done(&HFD, &H20, -1)
                End Select
                Send(&H4, r.ToArray())
            Loop
        Catch ex As IOException
        Catch ex As ObjectDisposedException
        Catch ex As SocketException
        Finally
            Server.Leave(Me)
            Client.Close()
        End Try
    End Sub

    Private Sub Execute(ByVal sql As String, ByVal params As Dictionary(Of String, String), ByVal r As Reply)
        Try
            Server.Execute(Me, sql, params, r)
            If r.Pending Then r.Done(r.DoneToken, If(r.InProc, &H1, 0), -1)
        Catch ex As ServerError
            r.Fail(ex)
        End Try
    End Sub

    Private Function Login(ByVal m As Byte(), ByVal r As Reply) As Boolean
        Dim field = Function(at As Integer) Encoding.Unicode.GetString(m, BitConverter.ToUInt16(m, at), BitConverter.ToUInt16(m, at + 2) * 2)
        ' Only a lower bound of 512 is applied; SQL Server also caps the packet size at 32767.
        PacketSize = Math.Max(512, BitConverter.ToInt32(m, 8))
        HostName = field(36)
        ProgramName = field(48)
        ' LOGIN7 hides the password: each byte had its nibbles swapped and was XORed with A5.
        Dim pwd As Byte() = New Byte(BitConverter.ToUInt16(m, 46) * 2 - 1) {}
        For i As Integer = 0 To pwd.Length - 1
            Dim b As Integer = m(BitConverter.ToUInt16(m, 44) + i) Xor &HA5
            pwd(i) = CByte(((b << 4) And &HF0) Or (b >> 4))
        Next
        Try
            Server.Enter(Me, field(40), Encoding.Unicode.GetString(pwd), field(68))
        Catch ex As ServerError
            r.Fail(ex)
            Return False
        End Try
        r.EnvChange(1, Database, "master")
        r.EnvChange(7, Nothing, Nothing)
        r.EnvChange(4, CStr(PacketSize), "4096")
        r.LoginAck()
        r.Done(&HFD, 0, -1)
        Return True
    End Function

    ' RPC: the procedure (only sp_executesql, ProcID 10), then its parameters. Strings only: the
    ' statement, its declaration, then the values under their names.
    Private Function ReadRpc(ByVal m As Byte(), ByVal pos As Integer, ByVal values As List(Of String), ByVal names As Dictionary(Of String, String)) As Boolean
        Dim nameLen As Integer = BitConverter.ToUInt16(m, pos)
        pos += 2
        If nameLen = &HFFFF Then
            If BitConverter.ToUInt16(m, pos) <> 10 Then Return False
            pos += 2
        Else
            If Not Encoding.Unicode.GetString(m, pos, nameLen * 2).EndsWith("sp_executesql", StringComparison.OrdinalIgnoreCase) Then Return False
            pos += nameLen * 2
        End If
        pos += 2 ' option flags
        While pos < m.Length
            Dim name As String = Encoding.Unicode.GetString(m, pos + 1, m(pos) * 2)
            pos += 1 + m(pos) * 2 + 1 ' name, status
            Dim type As Byte = m(pos)
            ' Any parameter other than nvarchar or nchar ends the connection here, whereas SQL
            ' Server accepts every parameter type.
            If type <> &HE7 AndAlso type <> &HEF Then Throw New IOException("Parameter type " & type & " is not supported")
            Dim maxLen As Integer = BitConverter.ToUInt16(m, pos + 1)
            pos += 8 ' type, max length, collation
            Dim value As New StringBuilder()
            Dim isNull As Boolean
            If maxLen = &HFFFF Then ' nvarchar(max) comes in chunks
                isNull = BitConverter.ToUInt64(m, pos) = UInt64.MaxValue
                pos += 8
                Do Until isNull
                    Dim chunk As Integer = CInt(BitConverter.ToUInt32(m, pos))
                    pos += 4
                    If chunk = 0 Then Exit Do
                    value.Append(Encoding.Unicode.GetString(m, pos, chunk))
                    pos += chunk
                Loop
            Else
                Dim len As Integer = BitConverter.ToUInt16(m, pos)
                pos += 2
                isNull = len = &HFFFF
                If Not isNull Then value.Append(Encoding.Unicode.GetString(m, pos, len)) : pos += len
            End If
            values.Add(If(isNull, Nothing, value.ToString()))
            If name <> "" Then names(name) = values(values.Count - 1)
        End While
        Return values.Count > 0
    End Function

    Private Function ReadMessage(ByRef type As Byte, ByRef status As Byte) As Byte()
        Dim message As New MemoryStream()
        Do
            Dim header As Byte() = ReadExactly(8)
            If header Is Nothing Then Return Nothing
            type = header(0)
            status = header(1)
            Dim body As Byte() = ReadExactly(header(2) * 256 + header(3) - 8)
            If body Is Nothing Then Return Nothing
            message.Write(body, 0, body.Length)
        Loop Until (status And 1) = 1
        Return message.ToArray()
    End Function

    Private Function ReadExactly(ByVal count As Integer) As Byte()
        Dim buffer As Byte() = New Byte(count - 1) {}
        Dim done As Integer = 0
        While done < count
            Dim n As Integer = Stream.Read(buffer, done, count - done)
            If n = 0 Then Return Nothing
            done += n
        End While
        Return buffer
    End Function

    Private Sub Send(ByVal type As Byte, ByVal data As Byte())
        Dim chunk As Integer = PacketSize - 8
        Dim id As Integer = 1
        Dim pos As Integer = 0
        Do
            Dim n As Integer = Math.Min(chunk, data.Length - pos)
            Dim last As Boolean = pos + n >= data.Length
            Dim header As Byte() = {type, CByte(If(last, 1, 0)), CByte((n + 8) >> 8), CByte((n + 8) And &HFF), CByte(Spid >> 8), CByte(Spid And &HFF), CByte(id And &HFF), 0}
            Stream.Write(header, 0, 8)
            Stream.Write(data, pos, n)
            pos += n
            id += 1
            If last Then Exit Do
        Loop
    End Sub
End Class

' An error that goes back to the client as SQL Server's ERROR token, with its number and message.
Public Class ServerError
    Inherits Exception
    Public ReadOnly Number As Integer
    Public ReadOnly Severity As Byte
    Public ReadOnly Procedure As String

    Public Sub New(ByVal number As Integer, ByVal message As String, Optional ByVal procedure As String = "", Optional ByVal severity As Byte = 16)
        MyBase.New(message)
        Me.Number = number
        Me.Procedure = procedure
        Me.Severity = severity
    End Sub
End Class
