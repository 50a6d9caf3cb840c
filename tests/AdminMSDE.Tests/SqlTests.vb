<Collection("server")>
Public Class SqlTests
    <Fact>
    Public Sub LoadSql_AppendsTheFileToTheBox()
        Dim f As frmMain = Open(ServerFixture.SaPassword)
        f.TabControlMain.SelectedTab = f.TabPageSQL
        Dim file As String = Path.GetTempFileName()
        IO.File.WriteAllLines(file, {"CREATE TABLE a (id int)", "INSERT INTO a VALUES (1)"})
        f.txtSQL.Text = "-- first"
        f.txtPathSQL.Text = file
        Click(f.btnLoadSQL)
        Assert.Equal("-- first" & vbCrLf & "CREATE TABLE a (id int)" & vbCrLf & "INSERT INTO a VALUES (1)" & vbCrLf & vbCrLf, f.txtSQL.Text)
        f.txtPathSQL.Text = file & ".missing"
        Click(f.btnLoadSQL)
        Assert.EndsWith("(1)" & vbCrLf & vbCrLf, f.txtSQL.Text)
    End Sub

    <Fact>
    Public Sub ExecSql_ShowsRecordsAffectedOrTheServerError()
        Dim f As frmMain = Open(ServerFixture.SaPassword)
        f.TabControlMain.SelectedTab = f.TabPageSQL
        f.txtSQL.Text = "CREATE TABLE t (id int)"
        Assert.Equal("Ok!" & vbCrLf & "Records affected: -1", Click(f.btnExecSQL))
        f.txtSQL.Text = "INSERT INTO t VALUES (1);" & vbCrLf & "INSERT INTO t VALUES (2)"
        Assert.Equal("Ok!" & vbCrLf & "Records affected: 2", Click(f.btnExecSQL))
        f.txtSQL.Text = "INSRT INTO t VALUES (3)"
        Assert.StartsWith("Error!", Click(f.btnExecSQL))
    End Sub
End Class
