''' <summary>
''' Drives the Login tab pages of frmMain. One test creates a login through the form and proves it
''' with a real connection. The other deletes a login made directly with sp_addlogin. Each test
''' opens a fresh form as sa and selects the outer Login tab before the inner page.
''' </summary>
<Collection("server")>
Public Class LoginTests
    <Fact>
    Public Sub CreateLogin_WithRoles_CanLogIn_AndChecksNameAndExisting()
        Dim f As frmMain = Open(ServerFixture.SaPassword)
        f.TabControlMain.SelectedTab = f.TabPageLogin
        f.TabControlLogin.SelectedTab = f.TabPageCreateLogin
        ' A name of only spaces counts as empty.
        f.txtLoginName.Text = "  "
        Assert.Equal("Login is empty!", Click(f.btnCreateLogin))
        f.txtLoginName.Text = "clerk"
        f.txtPassword.Text = "pa55"
        f.cmbBaseNameLogin.Text = "master"
        f.CheckedListBoxRole.SetItemChecked(0, True)
        f.CheckedListBoxRole.SetItemChecked(6, True)
        Assert.Equal("Login created!", Click(f.btnCreateLogin))
        ' The new login must be able to connect with the password typed into the form.
        Connect("master", "clerk", "pa55").Close()
        ' A second create with the same name is refused.
        Assert.Equal("Login clerk is found", Click(f.btnCreateLogin))
        f.TabControlLogin.SelectedTab = f.TabPageDeleteLogin
        Assert.Contains("clerk", f.cmbLoginDelete.Items.Cast(Of String))
    End Sub

    <Fact>
    Public Sub DeleteLogin_RemovesIt_AndChecksTheName()
        Using con As SqlConnection = Connect("master")
            ' The login is made before Open so the form's delete list already holds it.
            Exec(con, "sp_addlogin @loginame = 'leaver', @passwd = 'pw', @defdb = 'master'")
        End Using
        Dim f As frmMain = Open(ServerFixture.SaPassword)
        f.TabControlMain.SelectedTab = f.TabPageLogin
        f.TabControlLogin.SelectedTab = f.TabPageDeleteLogin
        f.cmbLoginDelete.SelectedIndex = -1
        Assert.Equal("Login Name is empty!", Click(f.btnDeleteLogin))
        f.cmbLoginDelete.Text = "leaver"
        Assert.Equal("Login deleted!", Click(f.btnDeleteLogin))
        Assert.DoesNotContain("leaver", f.cmbLoginDelete.Items.Cast(Of String))
        ' Once the login is deleted, the server must refuse its connection.
        Assert.Throws(Of SqlException)(Function() Connect("master", "leaver", "pw"))
    End Sub
End Class
