' Starts the stand-in server of stubs/ for the tests, opens frmMain as the program does, and reads
' and closes the modal boxes that its handlers show.
Public Class ServerFixture
    Implements IDisposable
    Public Const ServerName As String = "localhost,14330"
    Public Const SaPassword As String = "secret"
    Private ReadOnly Server As Process

    Public Sub New()
        Dim root As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../.."))
        Dim data As String = Path.Combine(Path.GetTempPath(), "msde-tests-" & Guid.NewGuid().ToString("N"))
        Server = Process.Start(New ProcessStartInfo("dotnet", """" & root & "/stubs/MsdeServer/bin/Debug/net10.0/MsdeServer.dll"" --port 14330 --sa-password " & SaPassword & " --data """ & data & """") With {.UseShellExecute = False})
        For i As Integer = 1 To 150
            Try
                Using c As New Net.Sockets.TcpClient("localhost", 14330)
                End Using
                Exit For
            Catch ex As Net.Sockets.SocketException
                Threading.Thread.Sleep(200)
            End Try
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Server.Kill()
    End Sub
End Class

<CollectionDefinition("server")>
Public Class ServerCollection
    Implements ICollectionFixture(Of ServerFixture)
End Class

Public Module Ui
    Private Current As frmMain

    ' Writes AdminMSDE.ini where the program reads it, then opens frmMain as the start does.
    Public Function Open(ByVal password As String, Optional ByVal dialog As Action(Of Form) = Nothing) As frmMain
        If Current IsNot Nothing Then Current.Dispose()
        If conMaster.State = ConnectionState.Open Then conMaster.Close()
        File.WriteAllLines(Path.Combine(AppDir, "AdminMSDE.ini"), {"[AdminMSDE]", "ServerName=" & ServerFixture.ServerName, "AdminLogin=sa", "AdminPassw=" & password})
        Current = New frmMain
        Run(Sub() Current.Show(), dialog)
        Return Current
    End Function

    ' Runs act; each message box it opens is read and closed, and any other modal form is handed
    ' to dialog. Returns the texts of the message boxes.
    Public Function Run(ByVal act As Action, Optional ByVal dialog As Action(Of Form) = Nothing) As String
        Dim shown As New List(Of String)
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               Dim top As Form = Application.OpenForms(Application.OpenForms.Count - 1)
                               If top.GetType().Name = "MessageBoxForm" Then
                                   shown.Add(CStr(top.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(top)))
                                   top.Close()
                               ElseIf top.Modal AndAlso dialog IsNot Nothing Then
                                   ' Outside the tick, so that the timer goes on during the dialog's own boxes.
                                   t.Stop()
                                   top.BeginInvoke(Sub()
                                                       t.Start()
                                                       dialog(top)
                                                   End Sub)
                               End If
                           End Sub
        t.Start()
        Try
            act()
        Finally
            t.Dispose()
        End Try
        Return String.Join(vbLf, shown)
    End Function

    Public Function Click(ByVal button As Button) As String
        Return Run(AddressOf button.PerformClick)
    End Function

    ' A second client, as another program on the network would be.
    Public Function Connect(ByVal database As String, Optional ByVal login As String = "sa", Optional ByVal password As String = ServerFixture.SaPassword) As SqlConnection
        Dim con As New SqlConnection("Data Source=" & ServerFixture.ServerName & ";User ID=" & login & ";Password=" & password & ";Initial Catalog=" & database & ";Pooling=false")
        con.Open()
        Return con
    End Function

    ' Closes a second client and gives the server a moment to see its connection end.
    Public Sub Release(ByVal con As SqlConnection)
        con.Close()
        Threading.Thread.Sleep(500)
    End Sub

    Public Function Exec(ByVal con As SqlConnection, ByVal sql As String) As Integer
        Using cmd As New SqlCommand(sql, con)
            Return cmd.ExecuteNonQuery()
        End Using
    End Function
End Module
