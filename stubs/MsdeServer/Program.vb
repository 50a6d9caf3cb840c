' MsdeServer: a stand-in for the MSDE / SQL Server 2000 Desktop Engine that AdminMSDE administers.
' No such server can be had here, so this small program takes its place on loopback. It speaks the
' part of TDS that System.Data.SqlClient uses (PRELOGIN, LOGIN7, SQL batch, RPC of sp_executesql)
' and answers only the statements AdminMSDE sends, from its own catalog of databases, logins and
' connections. A database's data file is an SQLite file, which runs the SQL tab's batches.
'
' Usage: MsdeServer [--port 1433] [--sa-password ""] [--data <folder for the system databases>]
Module Program
    Sub Main(ByVal args As String())
        Dim port As Integer = 1433
        Dim saPassword As String = ""
        Dim dataDir As String = Path.Combine(AppContext.BaseDirectory, "data")
        For i As Integer = 0 To args.Length - 2 Step 2
            Select Case args(i)
                Case "--port" : port = CInt(args(i + 1))
                Case "--sa-password" : saPassword = args(i + 1)
                Case "--data" : dataDir = args(i + 1)
            End Select
        Next
        Dim server As New Server(dataDir, saPassword)
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("MsdeServer listening on 127.0.0.1:" & port & ", data in " & dataDir)
        Do
            Dim session As New Session(server, listener.AcceptTcpClient())
            Dim t As New Thread(AddressOf session.Run)
            t.IsBackground = True
            t.Start()
        Loop
    End Sub
End Module
