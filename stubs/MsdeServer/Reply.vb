' The token stream of one answer: result sets, row counts, errors, environment changes.
Public Class Reply
    ' Inside an RPC of sp_executesql a statement ends with DONEINPROC, and the call with DONEPROC.
    Public InProc As Boolean
    ' True until the statement has written its DONE token.
    Public Pending As Boolean = True
    Private ReadOnly Buffer As New MemoryStream()
    Private ReadOnly W As New BinaryWriter(Buffer, Encoding.Unicode)

    Public ReadOnly Property DoneToken As Byte
        Get
            Return If(InProc, CByte(&HFF), CByte(&HFD))
        End Get
    End Property

    ' A result set. Columns are nvarchar (String), smallint (Short) or datetime (DateTime).
    Public Sub Table(ByVal columns As String(), ByVal types As Type(), ByVal rows As IEnumerable(Of Object()))
        W.Write(CByte(&H81))
        W.Write(CUShort(columns.Length))
        For i As Integer = 0 To columns.Length - 1
            W.Write(0UI) ' user type
            W.Write(CUShort(If(types(i) Is GetType(String), 1, 0))) ' only strings are nullable
            If types(i) Is GetType(String) Then
                W.Write(CByte(&HE7))
                W.Write(CUShort(8000))
                W.Write(Collation, 1, 5)
            Else
                W.Write(If(types(i) Is GetType(Short), CByte(&H34), CByte(&H3D)))
            End If
            W.Write(BVarChar(columns(i)))
        Next
        Dim count As Integer = 0
        For Each row As Object() In rows
            W.Write(CByte(&HD1))
            For Each value As Object In row
                If TypeOf value Is Short Then
                    W.Write(CShort(value))
                ElseIf TypeOf value Is DateTime Then
                    Dim d As DateTime = CDate(value)
                    W.Write((d.Date - New DateTime(1900, 1, 1)).Days)
                    W.Write(CUInt(Math.Floor(d.TimeOfDay.TotalMilliseconds * 0.3)))
                ElseIf value Is Nothing Then
                    W.Write(UShort.MaxValue)
                Else
                    W.Write(CUShort(CStr(value).Length * 2))
                    W.Write(CStr(value).ToCharArray())
                End If
            Next
            count += 1
        Next
        Done(DoneToken, &H10 Or More, count, &HC1)
    End Sub

    ' A statement that reports the rows it changed.
    Public Sub Changed(ByVal count As Long)
        Done(DoneToken, &H10 Or More, count, &HC3)
    End Sub

    Public Sub Fail(ByVal e As ServerError)
        Dim body As New MemoryStream()
        Dim b As New BinaryWriter(body, Encoding.Unicode)
        b.Write(e.Number)
        b.Write(CByte(1))
        b.Write(e.Severity)
        b.Write(CUShort(e.Message.Length))
        b.Write(e.Message.ToCharArray())
        b.Write(BVarChar("MSDE"))
        b.Write(BVarChar(e.Procedure))
        b.Write(1)
        Token(&HAA, body.ToArray())
        Done(DoneToken, &H2 Or More, 0)
    End Sub

    Public Sub ReturnStatus()
        W.Write(CByte(&H79))
        W.Write(0)
        Done(&HFE, 0, -1)
    End Sub

    ' 1 database, 4 packet size (old and new as text), 7 collation.
    Public Sub EnvChange(ByVal type As Byte, ByVal newValue As String, ByVal oldValue As String)
        Dim body As New MemoryStream()
        body.WriteByte(type)
        If type = 7 Then
            body.Write(Collation, 0, 6)
            body.WriteByte(0)
        Else
            body.Write(BVarChar(newValue))
            body.Write(BVarChar(oldValue))
        End If
        Token(&HE3, body.ToArray())
    End Sub

    ' Interface T-SQL, TDS 7.4 (the version the client asks for), then the server's name and version.
    Public Sub LoginAck()
        Dim body As New MemoryStream()
        body.Write(New Byte() {1, &H74, 0, 0, 4})
        body.Write(BVarChar("Microsoft SQL Server"))
        body.Write(New Byte() {8, 0, 7, &HF7})
        Token(&HAD, body.ToArray())
    End Sub

    Public Sub Done(ByVal token As Byte, ByVal status As Integer, ByVal count As Long, Optional ByVal command As Integer = 0)
        W.Write(token)
        W.Write(CUShort(status))
        W.Write(CUShort(command))
        W.Write(CULng(Math.Max(count, 0)))
        If token <> &HFE Then Pending = False
    End Sub

    Public Function ToArray() As Byte()
        W.Flush()
        Return Buffer.ToArray()
    End Function

    ' More tokens follow a statement's DONEINPROC: the return status and DONEPROC.
    Private ReadOnly Property More As Integer
        Get
            Return If(InProc, 1, 0)
        End Get
    End Property

    Private Sub Token(ByVal type As Byte, ByVal body As Byte())
        W.Write(type)
        W.Write(CUShort(body.Length))
        W.Write(body)
    End Sub

    ' Length 5, then Latin1_General, case-insensitive (LCID 0409, sort order 52).
    Private Shared ReadOnly Collation As Byte() = {5, 9, 4, &HD0, 0, &H34}

    Private Shared Function BVarChar(ByVal s As String) As Byte()
        s = If(s, "")
        Dim bytes As Byte() = New Byte(s.Length * 2) {}
        bytes(0) = CByte(s.Length)
        Encoding.Unicode.GetBytes(s, 0, s.Length, bytes, 1)
        Return bytes
    End Function
End Class
