''' <summary>
''' Drives the SQL tab of frmMain: loading a script file into the text box and running the box's
''' text against the server. The expected messages show how the form counts rows affected and how
''' USE lines change the target database. The second test works in a database attached through
''' BaseTests.Attached, so that "USE depot" has something to switch to.
''' </summary>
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
        ' The earlier text is kept, and each file line ends with CRLF, with one more CRLF after
        ' the last.
        Assert.Equal("-- first" & vbCrLf & "CREATE TABLE a (id int)" & vbCrLf & "INSERT INTO a VALUES (1)" & vbCrLf & vbCrLf, f.txtSQL.Text)
        f.txtPathSQL.Text = file & ".missing"
        ' A missing file leaves the box as it was.
        Click(f.btnLoadSQL)
        Assert.EndsWith("(1)" & vbCrLf & vbCrLf, f.txtSQL.Text)
    End Sub

    <Fact>
    Public Sub ExecSql_ShowsRecordsAffectedOrTheServerError_UsingEachDatabase()
        Dim f As frmMain = BaseTests.Attached("depot")
        f.TabControlMain.SelectedTab = f.TabPageSQL
        f.txtSQL.Text = "CREATE TABLE t (id int)"
        ' CREATE TABLE affects no rows, and the form shows the -1 it gets back.
        Assert.Equal("Ok!" & vbCrLf & "Records affected: -1", Click(f.btnExecSQL))
        f.txtSQL.Text = "INSERT INTO t VALUES (1);" & vbCrLf & "INSERT INTO t VALUES (2)"
        ' Statements on separate lines add up to 2 rows.
        Assert.Equal("Ok!" & vbCrLf & "Records affected: 2", Click(f.btnExecSQL))
        f.txtSQL.Text = "INSRT INTO t VALUES (3)"
        Assert.StartsWith("Error!", Click(f.btnExecSQL))
        ' USE switches the database for what follows it, and the rows affected add up.
        f.txtSQL.Text = "USE depot" & vbCrLf & "CREATE TABLE items (id int, name text);" & vbCrLf & "INSERT INTO items VALUES (1, 'apple');" & vbCrLf & "INSERT INTO items VALUES (2, 'pear')"
        Assert.Equal("Ok!" & vbCrLf & "Records affected: 2", Click(f.btnExecSQL))
        f.txtSQL.Text = "-- in depot" & vbCrLf & "USE depot" & vbCrLf & "UPDATE items SET name = 'green apple' WHERE id = 1; USE master" & vbCrLf & "DELETE FROM t WHERE id = 2"
        ' 1 updated row in depot plus 1 deleted row in master gives 2. The USE after the semicolon
        ' switches back to master for the line that follows.
        Assert.Equal("Ok!" & vbCrLf & "Records affected: 2", Click(f.btnExecSQL))
        f.txtSQL.Text = "DELETE FROM items"
        ' Without USE, each run starts in the form's own database again rather than the last one
        ' used, so items is not found.
        Assert.Contains("no such table: items", Click(f.btnExecSQL))
        f.txtSQL.Text = "USE depot DELETE FROM items WHERE name = 'green apple'"
        ' USE followed by a statement on the same line, with no separator, still works.
        Assert.Equal("Ok!" & vbCrLf & "Records affected: 1", Click(f.btnExecSQL))
    End Sub
End Class
