''' <summary>
''' Drives the Base tab pages of frmMain against the shared test server. Each test builds a database
''' from two empty files in its own temp folder, fills a page's fields and clicks a button. It then
''' compares the message-box text that Click gathers. Attached does the attach outside the form and
''' only then opens frmMain, and SqlTests uses it too. A second SqlConnection from Connect plays
''' another client holding the database. Release closes that client and waits before the next click,
''' which the in-use checks depend on.
''' </summary>
<Collection("server")>
Public Class BaseTests
    ' Two empty files: an empty file is an empty database for the stand-in.
    Private Shared Function NewFiles(ByVal name As String) As String()
        ' A new GUID folder per call keeps two tests that use the same database name from sharing
        ' files.
        Dim dir As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Dim files As String() = {Path.Combine(dir, name & ".mdf"), Path.Combine(dir, name & "_log.ldf")}
        For Each file As String In files
            IO.File.WriteAllBytes(file, New Byte() {})
        Next
        Return files
    End Function

    ''' <summary>
    ''' The name and both paths are pasted into the SQL text, so a name holding a quote would break
    ''' the statement.
    ''' </summary>
    Friend Shared Function Attached(ByVal name As String) As frmMain
        Dim files As String() = NewFiles(name)
        Using con As SqlConnection = Connect("master")
            Exec(con, "EXEC sp_attach_db @dbname = '" & name & "', @filename1 = '" & files(0) & "', @filename2 = '" & files(1) & "'")
        End Using
        ' Opening the form after the attach lets its start-up lists already hold the new database.
        Return Open(ServerFixture.SaPassword)
    End Function

    ''' <summary>
    ''' The outer Base tab is selected first so the inner page belongs to the visible tab.
    ''' </summary>
    Private Shared Sub ShowTab(ByVal f As frmMain, ByVal page As TabPage)
        f.TabControlMain.SelectedTab = f.TabPageBase
        f.TabControlBase.SelectedTab = page
    End Sub

    <Fact>
    Public Sub Attach_AddsTheDatabaseToTheLists_AndChecksFilesAndName()
        Dim f As frmMain = Open(ServerFixture.SaPassword)
        Dim files As String() = NewFiles("shop")
        ShowTab(f, f.TabPageAttache)
        ' Appending ".missing" gives a path that does not exist, and the expected message quotes
        ' that full path.
        f.txtPathMDF.Text = files(0) & ".missing"
        f.txtPathLDF.Text = files(1)
        f.txtBaseName.Text = "shop"
        Assert.Equal("File " & files(0) & ".missing is not found!", Click(f.btnAttache))
        f.txtPathMDF.Text = files(0)
        Assert.Equal("Ok!", Click(f.btnAttache))
        ' Each page is shown before its list is read, and the assertions below rely on that.
        For Each page As TabPage In {f.TabPageDetach, f.TabPageBackup, f.TabPageRestore}
            ShowTab(f, page)
        Next
        Assert.Contains("shop", f.cmbBaseNameDetach.Items.Cast(Of String))
        Assert.Contains("shop", f.cmbBaseNameBackup.Items.Cast(Of String))
        Assert.Contains("shop", f.cmbBaseNameRestore.Items.Cast(Of String))
        ShowTab(f, f.TabPageAttache)
        ' The expected text keeps the double space before "already", since the comparison is
        ' exact.
        Assert.Equal("Base shop  already exists!", Click(f.btnAttache))
    End Sub

    <Fact>
    Public Sub Detach_FailsWhileInUse_ThenRemovesTheDatabase()
        Dim f As frmMain = Attached("detachme")
        ShowTab(f, f.TabPageDetach)
        ' Clearing the selection leaves the name empty, which is the not-found case.
        f.cmbBaseNameDetach.SelectedIndex = -1
        Assert.Equal("Base Name is not found!", Click(f.btnDetach))
        f.cmbBaseNameDetach.Text = "detachme"
        ' While this client is connected to detachme, the detach must fail.
        Dim con As SqlConnection = Connect("detachme")
        Assert.Contains("Error N 3703", Click(f.btnDetach))
        Release(con)
        Assert.Equal("Ok!", Click(f.btnDetach))
        ShowTab(f, f.TabPageBackup)
        ' Showing another page and then Detach again before reading the list confirms detachme is
        ' gone from it.
        ShowTab(f, f.TabPageDetach)
        Assert.DoesNotContain("detachme", f.cmbBaseNameDetach.Items.Cast(Of String))
    End Sub

    <Fact>
    Public Sub CheckConnect_ListsTheClients_OrOk()
        Dim f As frmMain = Attached("checkme")
        ShowTab(f, f.TabPageDetach)
        f.cmbBaseNameDetach.Text = "checkme"
        Dim con As SqlConnection = Connect("checkme")
        ' Each client is listed as "User: " with the machine name first, and this test's client
        ' runs on this machine.
        Assert.StartsWith("Connections to checkme" & vbCrLf & "User: " & Environment.MachineName & "/", Click(f.btnCheckConnect))
        Release(con)
        Assert.Equal("Ok!", Click(f.btnCheckConnect))
        ShowTab(f, f.TabPageRestore)
        f.cmbBaseNameRestore.Text = "checkme"
        con = Connect("checkme")
        Assert.StartsWith("Connections to checkme", Click(f.btnCheckConnectForRestore))
        Release(con)
        Assert.Equal("Ok!", Click(f.btnCheckConnectForRestore))
    End Sub

    <Fact>
    Public Sub KillConnections_EndsEveryClientOfTheDatabase()
        Dim f As frmMain = Attached("killme")
        ' Three clients show that the kill ends every one of them, not only the first.
        Dim clients As SqlConnection() = {Connect("killme"), Connect("killme"), Connect("killme")}
        ShowTab(f, f.TabPageDetach)
        f.cmbBaseNameDetach.Text = "killme"
        Assert.Equal("Ok!", Click(f.btnKillConnections))
        Assert.Equal("Ok!", Click(f.btnCheckConnect))
        ' The killed client fails on its next command. The type is left open with ThrowsAny.
        Assert.ThrowsAny(Of Exception)(Function() Exec(clients(0), "SELECT 1"))
        Dim other As SqlConnection = Connect("killme")
        ShowTab(f, f.TabPageRestore)
        f.cmbBaseNameRestore.Text = "killme"
        ' The Restore page has its own kill button, so it is checked with a fresh client.
        Assert.Equal("Ok!", Click(f.btnKillAllConnectionForRestore))
        Assert.ThrowsAny(Of Exception)(Function() Exec(other, "SELECT 1"))
    End Sub

    <Fact>
    Public Sub Backup_WritesTheFile_AndChecksNameAndFolder()
        Dim f As frmMain = Attached("backme")
        ' The file is not created here, so its name can also serve below as a folder that does not
        ' exist.
        Dim file As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".dat")
        ShowTab(f, f.TabPageBackup)
        f.txtPathBackup.Text = file
        f.cmbBaseNameBackup.SelectedIndex = -1
        Assert.Equal("Base Name is not found!", Click(f.btnBackup))
        f.cmbBaseNameBackup.Text = "backme"
        ' This path's parent folder is the backup file name, which does not exist yet, so the
        ' folder check fails.
        f.txtPathBackup.Text = Path.Combine(file, "x.dat")
        Assert.Equal("Directory " & file & " is not found!", Click(f.btnBackup))
        f.txtPathBackup.Text = file
        Assert.Equal("Backup complete!", Click(f.btnBackup))
        Assert.True(IO.File.Exists(file))
    End Sub

    <Fact>
    Public Sub Restore_WithReplace_BringsBackTheBackup_AndRefusesOthersAndBusy()
        Dim f As frmMain = Attached("keep")
        Using con As SqlConnection = Connect("keep")
            ' The backup holds one row.
            Exec(con, "CREATE TABLE r (id int); INSERT INTO r VALUES (1)")
        End Using
        Dim file As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".dat")
        ShowTab(f, f.TabPageBackup)
        f.cmbBaseNameBackup.Text = "keep"
        f.txtPathBackup.Text = file
        Assert.Equal("Backup complete!", Click(f.btnBackup))
        Using con As SqlConnection = Connect("keep")
            ' Rows 2 and 3 come after the backup, so a working restore must drop them.
            Exec(con, "INSERT INTO r VALUES (2); INSERT INTO r VALUES (3)")
        End Using
        ShowTab(f, f.TabPageRestore)
        f.txtPathRestore.Text = file
        ' The backup is of keep, so restoring it over master must be refused.
        f.cmbBaseNameRestore.Text = "master"
        Assert.Contains("Error N 3154", Click(f.btnRestore))
        f.cmbBaseNameRestore.Text = "keep"
        f.chReplace.Checked = True
        ' A client holding keep must make the replace restore fail until it is released.
        Dim busy As SqlConnection = Connect("keep")
        Assert.Contains("Error N 3101", Click(f.btnRestore))
        Release(busy)
        Assert.Equal("Restore complete!", Click(f.btnRestore))
        Using con As SqlConnection = Connect("keep")
            ' DELETE reports 1 row, so only the row from before the backup survived the restore.
            Assert.Equal(1, Exec(con, "DELETE FROM r"))
        End Using
    End Sub
End Class
