''' <summary>
''' Checks frmMain's start-up and one helper. A good password shows the server, the version in the
''' title, and fills the database and login lists. A wrong password opens frmLogin, which the dialog
''' callback fills in and submits until it connects. UpdatePath is tested directly.
''' </summary>
<Collection("server")>
Public Class StartTests
    <Fact>
    Public Sub Start_ShowsServerAndVersionAndFillsLists()
        Dim f As frmMain = Open(ServerFixture.SaPassword)
        Assert.Equal(ServerFixture.ServerName, f.lblServerName.Text)
        ' The title only has to hold "v." followed by a digit.
        Assert.Matches("v\.\d", f.Text)
        Assert.Contains("master", arBaseName)
        Assert.Contains("sa", arLoginName)
    End Sub

    <Fact>
    Public Sub Start_WrongPassword_LoginDialogShowsValuesAndConnects()
        Dim seen As New List(Of String)
        Dim tries As Integer = 0
        Dim dialog As frmLogin = Nothing
        ' The callback runs once per frmLogin that appears: the first try sends another wrong
        ' password, the second sends the right one.
        Dim f As frmMain = Open("wrong", Sub(d)
                                             Dim l As frmLogin = CType(d, frmLogin)
                                             dialog = l
                                             seen.Add(l.txtServerName.Text & "|" & l.txtLogin.Text & "|" & l.txtPassword.Text)
                                             tries += 1
                                             l.txtPassword.Text = If(tries = 1, "still wrong", ServerFixture.SaPassword)
                                             l.btnConnect.PerformClick()
                                         End Sub)
        ' The first dialog comes filled with the server, login and password from AdminMSDE.ini.
        Assert.Equal(ServerFixture.ServerName & "|sa|wrong", seen(0))
        Assert.Equal(2, tries)
        Assert.Equal(ConnectionState.Open, conMaster.State)
        Assert.Equal(ServerFixture.ServerName, f.lblServerName.Text)
        ' Here, not in the finalizer, where Mono fails to detach it from its owner.
        dialog.Dispose()
    End Sub

    <Fact>
    Public Sub UpdatePath_DropsOneTrailingBackslashAndKeepsAnEmptyPath()
        ' The path is trimmed and then loses one trailing backslash.
        Assert.Equal("C:\Data", UpdatePath(" C:\Data\ "))
        ' A path of only spaces becomes empty.
        Assert.Equal("", UpdatePath("   "))
    End Sub
End Class
