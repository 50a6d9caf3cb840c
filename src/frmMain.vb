' A one-window administration tool for SQL Server that attaches, detaches, backs up and restores
' databases, ends the sessions on a database, creates and drops logins, and runs free-form SQL. On
' load it builds the connection string for conMaster from stored settings and opens it. If that
' first open fails, it shows frmLogin, and the program ends unless conMaster is open afterwards.
' All SQL commands then share that one connection, and only one data reader can be open on it at a
' time. Tab-change handlers call FillBaseName or FillLoginName and copy arBaseName or arLoginName
' into the combo boxes. Most actions validate input with warning boxes, show a wait cursor while
' the server works, and pass SqlExceptions to MsgErSQL.
Imports System.Data.SqlClient
Imports System.IO

Partial Public Class frmMain

    ''' <summary>
    ''' Visual styles are enabled before InitializeComponent, so the controls created there are
    ''' drawn with them.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        System.Windows.Forms.Application.EnableVisualStyles()
        InitializeComponent()

    End Sub

    Private strBaseDir As String


    ''' <summary>
    ''' The login falls back to "sa" and the password to an empty string when GetParamINI supplies
    ''' its defaults. ServerName is also shown in lblServerName once connected.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AdminLogin = GetParamINI("AdminLogin", "sa")
        AdminPassw = GetParamINI("AdminPassw", "")
        ServerName = GetServerName()
        ' Uses SQL Server authentication against the master catalog, with a 45-second connect
        ' timeout. Attach, detach, backup, restore and login commands are all server-level, so
        ' they run in this context.
        conMaster.ConnectionString = "Password=" & AdminPassw & ";Persist Security Info=True; User ID=" & AdminLogin & _
        "; Connection Timeout = 45;Initial Catalog = master ;Data Source= " & ServerName
        ' Both catch branches only set bError. Any failure to open, whether from SQL or elsewhere,
        ' leads to the same login dialog.
        Dim bError As Boolean
        Try
            conMaster.Open()
        Catch ex As SqlClient.SqlException
            bError = True
        Catch ex As Exception
            bError = True
        End Try
        If bError Then
            ' The dialog is modal and prefilled with the values that just failed, so the user
            ' edits them rather than retyping them.
            Dim frmL As frmLogin = New frmLogin
            frmL.txtServerName.Text = ServerName
            frmL.txtLogin.Text = AdminLogin
            frmL.txtPassword.Text = AdminPassw
            frmL.ShowDialog()
        End If

        ' End stops the process at once. If neither the first attempt nor the dialog left
        ' conMaster open, no list is filled and the form never appears.
        If Not conMaster.State = ConnectionState.Open Then
            End
        End If
        lblServerName.Text = ServerName
        FillBaseName()
        FillLoginName()
        Me.Text = Me.Text & Space(5) & "v." & Application.ProductVersion
    End Sub
    ''' <summary>
    ''' Errors from Close are swallowed so that End always runs and the process exits.
    ''' </summary>
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Try
            conMaster.Close()
        Catch ex As Exception
        End Try
        End
    End Sub


    Private Sub btnPathMDF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPathMDF.Click
        ' OpenFileDialog1 is shared by the MDF, LDF, restore and SQL pickers, so a box takes
        ' FileName only on OK. On Cancel, it keeps its text.
        OpenFileDialog1.Filter = "MDF-files (*.mdf)|*.mdf"
        ' Each picker sets its own filter, extension, title and read-only options before showing
        ' the shared dialog, because another picker may have left different ones.
        OpenFileDialog1.DefaultExt = "mdf"
        OpenFileDialog1.ShowReadOnly = True
        OpenFileDialog1.Title = "Open MDF-file"
        OpenFileDialog1.ReadOnlyChecked = True
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then txtPathMDF.Text = OpenFileDialog1.FileName.Trim
    End Sub

    Private Sub btnPathLDF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPathLDF.Click
        OpenFileDialog1.Filter = "LDF-files (*.ldf)|*.ldf"
        OpenFileDialog1.DefaultExt = "ldf"
        OpenFileDialog1.ShowReadOnly = True
        OpenFileDialog1.Title = "Open LDF-file"
        OpenFileDialog1.ReadOnlyChecked = True
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then txtPathLDF.Text = OpenFileDialog1.FileName.Trim

    End Sub


    ''' <summary>
    ''' Checks in order that the MDF exists, that the LDF exists and that FoundBase finds no
    ''' database with the target name, stopping at the first failure. Only then does it attach both
    ''' files under the name typed in txtBaseName. File.Exists looks on the machine running this
    ''' form, while the server opens the paths itself.
    ''' </summary>
    Private Sub btnAttache_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAttache.Click
        If Not File.Exists(txtPathMDF.Text.Trim) Then
            MessageBox.Show("File " & txtPathMDF.Text & " is not found!", "", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtPathMDF.Focus()
            Exit Sub
        End If

        If Not File.Exists(txtPathLDF.Text.Trim) Then
            MessageBox.Show("File " & txtPathLDF.Text & " is not found!", "", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtPathLDF.Focus()
            Exit Sub
        End If
        If FoundBase(txtBaseName.Text.Trim) Then
            MessageBox.Show("Base " & txtBaseName.Text.Trim & "  already exists!", "", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor

        Try
            Dim cmd As SqlCommand = conMaster.CreateCommand
            ' The database name and both paths go to sp_attach_db as parameters rather than being
            ' spliced into the text, so quotes or spaces in a path need no escaping.
            cmd.CommandText = "EXEC sp_attach_db @dbname = @dbname, @filename1 = @filename1, @filename2 = @filename2 "
            cmd.Parameters.AddWithValue("@dbname", txtBaseName.Text.Trim)
            cmd.Parameters.AddWithValue("@filename1", txtPathMDF.Text.Trim)
            cmd.Parameters.AddWithValue("@filename2", txtPathLDF.Text.Trim)
            cmd.ExecuteNonQuery()

        Catch ex As SqlClient.SqlException
            ' The cursor is reset before the error box so the box does not appear under a wait
            ' cursor. The same order is kept in every action below.
            Me.Cursor = Cursors.Default
            MsgErSQL(ex, vbExclamation)
            Exit Sub
        End Try
        Me.Cursor = Cursors.Default
        ' "Ok!" appears only when no SqlException was raised. Other exception types are not caught
        ' here.
        MessageBox.Show("Ok!")

    End Sub

    ''' <summary>
    ''' Spaces are stripped when focus leaves the box, matching the Trim applied wherever the path
    ''' is used.
    ''' </summary>
    Private Sub txtPathMDF_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPathMDF.LostFocus
        txtPathMDF.Text = txtPathMDF.Text.Trim()
    End Sub

    Private Sub txtPathLDF_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPathLDF.LostFocus
        txtPathLDF.Text = txtPathLDF.Text.Trim()
    End Sub

    ''' <summary>
    ''' Lists the sessions in sysprocesses whose dbid matches the database named in the detach
    ''' combo, passed untrimmed. DB_ID yields NULL for an unknown name, so no row matches and the
    ''' result reads "Ok!". Five columns are selected but only hostname, nt_username and last_batch
    ''' are shown, one line per session, for example "User: HOST/user" followed by the last batch
    ''' time.
    ''' </summary>
    Private Sub btnCheckConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheckConnect.Click
        Dim cmd As SqlCommand = New SqlCommand
        Dim dr As SqlDataReader
        Dim Msg As String
        Try
            cmd.Connection = conMaster
            cmd.CommandText = "SELECT RTRIM(hostname) as hostname, RTRIM(nt_username) as nt_username, last_batch, open_tran, RTRIM(program_name) as program_name  FROM master.dbo.sysprocesses WHERE dbid = DB_ID(@dbname) "
            cmd.Parameters.AddWithValue("@dbname", cmbBaseNameDetach.Text)
            cmd.CommandType = CommandType.Text
            dr = cmd.ExecuteReader
        Catch ex As Exception
            ' On any failure dr is never assigned, so the method returns before touching it.
            MsgErSQL(ex, vbExclamation)
            Exit Sub
        End Try
        If dr.HasRows Then
            Msg = "Connections to " & cmbBaseNameDetach.Text & vbCrLf
            While dr.Read()
                Msg = Msg & "User: " & dr.GetValue(0).ToString & "/" & dr.GetValue(1).ToString & vbTab & "        Last Batch:" & dr.GetValue(2).ToString & vbCrLf
            End While
        Else
            Msg = "Ok!"
        End If
        MessageBox.Show(Msg, "", MessageBoxButtons.OK, MessageBoxIcon.Information)
        ' The reader is closed only after the user dismisses the box, and conMaster cannot run
        ' another command while it stays open.
        dr.Close()
    End Sub

    Private Sub txtPathBackup_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPathBackup.LostFocus
        txtPathBackup.Text = txtPathBackup.Text.Trim()
    End Sub

    ''' <summary>
    ''' When a database is chosen, its name plus ".dat" is suggested as the file name, so Sales
    ''' gives Sales.dat. With an empty combo, the dialog keeps whatever FileName it last had.
    ''' </summary>
    Private Sub btnPathBackup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPathBackup.Click
        SaveFileDialog1.Filter = "Backup-files (*.dat)|*.dat"
        SaveFileDialog1.DefaultExt = "dat"
        SaveFileDialog1.Title = "Save Backup-file"
        If Not cmbBaseNameBackup.Text = "" Then
            SaveFileDialog1.FileName = cmbBaseNameBackup.Text & ".dat"
        End If
        If SaveFileDialog1.ShowDialog() = DialogResult.OK Then txtPathBackup.Text = SaveFileDialog1.FileName.Trim

    End Sub

    ''' <summary>
    ''' Ends sessions one at a time. Each pass asks for one spid still attached to the chosen
    ''' database and sends KILL for it, repeating until none is left. nl is checked before it is
    ''' incremented, so passes run with nl from 0 to 100. That allows at most 101 KILLs before
    ''' "Error!" is shown.
    ''' </summary>
    Private Sub btnKillConnections_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKillConnections.Click
        Try
            Dim i As Integer
            Dim nl As Integer
            Dim cmd As SqlCommand = conMaster.CreateCommand
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@dbname", cmbBaseNameDetach.Text)

            While True
                i = 0
                If nl > 100 Then
                    MessageBox.Show("Error!", "", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Sub
                End If
                nl += 1

                cmd.CommandText = vbTab & "SELECT spid  FROM master.dbo.sysprocesses WHERE dbid = DB_ID(@dbname) "
                ' ExecuteScalar returns Nothing when no row matches. Assigning that to an Integer
                ' gives 0, which is how the empty case reaches the Else branch and ends the loop.
                i = cmd.ExecuteScalar
                If i > 0 Then
                    ' KILL takes no parameter, so the spid read from the server is formatted into
                    ' the text. For spid 57 the command is "KILL 57".
                    cmd.CommandText = "KILL " & i
                    ' The row count stored here is overwritten on the next pass. Only the fresh
                    ' SELECT decides whether to continue.
                    i = cmd.ExecuteNonQuery
                Else
                    MessageBox.Show("Ok!")
                    Exit Sub
                End If

            End While

        Catch ex As SqlClient.SqlException
            MsgErSQL(ex, vbExclamation)
        End Try

    End Sub

    ''' <summary>
    ''' Calls FillBaseName on every page change, then copies arBaseName into the combo of the page
    ''' now shown: page 1 fills the detach combo, page 2 the backup combo and page 3 the restore
    ''' combo. Page 0 gets no combo filled.
    ''' </summary>
    Private Sub TabControlBase_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControlBase.SelectedIndexChanged
        FillBaseName()

        Select Case TabControlBase.SelectedIndex
            Case 0
            Case 1
                Dim i As Integer
                ' Items are cleared first so that repeated visits to a page do not duplicate
                ' names. An array whose upper bound is -1 adds nothing.
                cmbBaseNameDetach.Items.Clear()
                Dim ubBase As Integer
                ubBase = arBaseName.GetUpperBound(0)
                For i = 0 To ubBase
                    cmbBaseNameDetach.Items.Add(arBaseName(i))
                Next

            Case 2
                Dim i As Integer
                cmbBaseNameBackup.Items.Clear()
                Dim ubBase As Integer
                ubBase = arBaseName.GetUpperBound(0)
                For i = 0 To ubBase
                    cmbBaseNameBackup.Items.Add(arBaseName(i))
                Next
            Case 3
                Dim i As Integer
                cmbBaseNameRestore.Items.Clear()
                Dim ubBase As Integer
                ubBase = arBaseName.GetUpperBound(0)
                For i = 0 To ubBase
                    cmbBaseNameRestore.Items.Add(arBaseName(i))
                Next
        End Select
    End Sub

    Private Sub txtPathRestore_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPathRestore.LostFocus
        txtPathRestore.Text = txtPathRestore.Text.Trim()

    End Sub

    ''' <summary>
    ''' Unlike the MDF and LDF pickers, this filter also offers All files, so backups with other
    ''' extensions can be chosen.
    ''' </summary>
    Private Sub btnPathRestore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPathRestore.Click
        OpenFileDialog1.Filter = "Backup-files (*.dat)|*.dat|All files (*.*)|*.*"
        OpenFileDialog1.DefaultExt = "dat"
        OpenFileDialog1.ShowReadOnly = True
        OpenFileDialog1.Title = "Open Backup-file"
        OpenFileDialog1.ReadOnlyChecked = True
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then txtPathRestore.Text = OpenFileDialog1.FileName.Trim
    End Sub

    ''' <summary>
    ''' Requires a path, an existing folder for it and a database that FoundBase finds, then runs
    ''' BACKUP DATABASE over conMaster.
    ''' </summary>
    Private Sub btnBackup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBackup.Click

        If txtPathBackup.Text.Trim = "" Then
            MessageBox.Show("Backup-file is not found!", "Backup", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtPathBackup.Focus()
            Exit Sub
        End If
        ' Only the folder must exist, because the backup creates the file. For example,
        ' C:\bak\Sales.dat gives the folder C:\bak. The check runs on this machine, while the
        ' server writes the file.
        If Not Directory.Exists(Path.GetDirectoryName(txtPathBackup.Text.Trim)) Then
            MessageBox.Show("Directory " & Path.GetDirectoryName(txtPathBackup.Text.Trim) & " is not found!", "", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtPathBackup.Focus()
            Exit Sub
        End If

        If Not FoundBase(cmbBaseNameBackup.Text.Trim) Then
            MessageBox.Show("Base Name is not found!", "", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            cmbBaseNameBackup.Focus()
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor

        Dim cmd As SqlCommand
        Dim i As Integer
        Try
            cmd = conMaster.CreateCommand
            ' FORMAT with INIT makes the backup rewrite the media header and overwrite the target
            ' file rather than append another backup set to it.
            cmd.CommandText = "BACKUP DATABASE @dbname TO disk = @path  WITH  FORMAT, INIT"
            cmd.Parameters.AddWithValue("@dbname", cmbBaseNameBackup.Text.Trim)
            cmd.Parameters.AddWithValue("@path", txtPathBackup.Text.Trim)
            i = cmd.ExecuteNonQuery

        Catch ex As SqlClient.SqlException
            Me.Cursor = Cursors.Default
            MsgErSQL(ex, vbExclamation)
            Exit Sub
        End Try
        Me.Cursor = Cursors.Default
        ' Any nonzero count from ExecuteNonQuery, negative included, is reported as complete. Only
        ' zero is reported as failed.
        If Not i = 0 Then
            MessageBox.Show("Backup complete!", "Backup", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            MessageBox.Show("Backup failed!", "Backup", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If

    End Sub

    ''' <summary>
    ''' Same session listing as btnCheckConnect_Click, keyed to the restore combo, so the user can
    ''' see who is still connected before restoring.
    ''' </summary>
    Private Sub btnCheckConnectForRestore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheckConnectForRestore.Click
        Dim cmd As SqlCommand = New SqlCommand
        Dim dr As SqlDataReader
        Dim Msg As String
        Try
            cmd.Connection = conMaster
            cmd.CommandText = "SELECT RTRIM(hostname) as hostname, RTRIM(nt_username) as nt_username, last_batch, open_tran, RTRIM(program_name) as program_name  FROM master.dbo.sysprocesses WHERE dbid = DB_ID(@dbname) "
            cmd.Parameters.AddWithValue("@dbname", cmbBaseNameRestore.Text)
            cmd.CommandType = CommandType.Text
            dr = cmd.ExecuteReader
        Catch ex As Exception
            MsgErSQL(ex, vbExclamation)
            Exit Sub
        End Try
        If dr.HasRows Then
            Msg = "Connections to " & cmbBaseNameRestore.Text & vbCrLf
            While dr.Read()
                Msg = Msg & "User: " & dr.GetValue(0).ToString & "/" & dr.GetValue(1).ToString & vbTab & "        Last Batch:" & dr.GetValue(2).ToString & vbCrLf
            End While
        Else
            Msg = "Ok!"
        End If
        MessageBox.Show(Msg, "", MessageBoxButtons.OK, MessageBoxIcon.Information)
        dr.Close()

    End Sub

    ''' <summary>
    ''' Same kill loop as btnKillConnections_Click, applied to the database in the restore combo,
    ''' with the same 101-pass cap and the same "Ok!" and "Error!" outcomes.
    ''' </summary>
    Private Sub btnKillAllConnectionForRestore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKillAllConnectionForRestore.Click
        Try
            Dim i As Integer
            Dim nl As Integer
            Dim cmd As SqlCommand = conMaster.CreateCommand
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@dbname", cmbBaseNameRestore.Text)

            While True
                i = 0
                If nl > 100 Then
                    MessageBox.Show("Error!", "", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Sub
                End If
                nl += 1

                cmd.CommandText = vbTab & "SELECT spid  FROM master.dbo.sysprocesses WHERE dbid = DB_ID(@dbname) "
                i = cmd.ExecuteScalar
                If i > 0 Then
                    cmd.CommandText = "KILL " & i
                    i = cmd.ExecuteNonQuery
                Else
                    MessageBox.Show("Ok!")
                    Exit Sub
                End If

            End While

        Catch ex As SqlClient.SqlException
            MsgErSQL(ex, vbExclamation)
        End Try

    End Sub

    Private Sub btnDetach_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDetach.Click
        If cmbBaseNameDetach.Text.Trim = "" Then
            MessageBox.Show("Base Name is not found!", "", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            cmbBaseNameDetach.Focus()
            Exit Sub
        End If

        If Not FoundBase(cmbBaseNameDetach.Text.Trim) Then
            MessageBox.Show("Base " & cmbBaseNameDetach.Text.Trim & " is not found", "", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor

        Try
            Dim cmd As SqlCommand = conMaster.CreateCommand
            cmd.CommandText = "EXEC sp_detach_db @dbname = @dbname, @skipchecks = 'True'"
            ' Validation above used the trimmed text, but this parameter receives the raw combo
            ' text.
            cmd.Parameters.AddWithValue("@dbname", cmbBaseNameDetach.Text)
            cmd.ExecuteNonQuery()

        Catch ex As SqlClient.SqlException
            Me.Cursor = Cursors.Default
            MsgErSQL(ex, vbExclamation)
            Exit Sub
        End Try
        Me.Cursor = Cursors.Default
        MessageBox.Show("Ok!")
        FillBaseName()

    End Sub


    ''' <summary>
    ''' Requires a backup file visible from this machine and a non-empty target name that FoundBase
    ''' accepts, so only an existing database is restored over. With chReplace checked, it reads the
    ''' target's current file paths from its sysfiles and the logical names from the backup. It then
    ''' restores WITH REPLACE, moving each logical file onto one of those paths. Unchecked, it runs
    ''' a plain RESTORE DATABASE.
    ''' </summary>
    Private Sub btnRestore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRestore.Click
        If Not File.Exists(txtPathRestore.Text.Trim) Then
            MessageBox.Show("File " & txtPathRestore.Text & " is not found!", "", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtPathRestore.Focus()
            Exit Sub
        End If
        Dim baseName As String
        Dim i As Integer
        baseName = cmbBaseNameRestore.Text.Trim
        Dim cmd As SqlCommand
        If baseName = "" Then
            MessageBox.Show("Base Name is not found!", "", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            cmbBaseNameRestore.Focus()
            Exit Sub
        End If


        If Not FoundBase(cmbBaseNameRestore.Text.Trim) Then
            MessageBox.Show("Base " & cmbBaseNameRestore.Text.Trim & " is not found", "", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor

        Try
            If chReplace.Checked Then
                Dim strSqlGet As String
                Dim cmdGet As SqlCommand
                Dim drGet As SqlDataReader
                Dim pathMDF As String
                Dim pathLDF As String
                Dim logicalNameMDF As String ' имя лога MDF
                Dim logicalNameLDF As String ' имя лога LDF
                Dim fileid As Integer ' номер ID файла ,  первый MDF   вторым идет  LDF

                ' A database name cannot be a parameter inside a three-part name, so it is
                ' bracketed into the text with any "]" doubled. For example, My]Db becomes
                ' [My]]Db].dbo.sysfiles. The tabs act as whitespace around it.
                strSqlGet = "SELECT name, filename, fileid FROM" & vbTab & "[" & baseName.Replace("]", "]]") & "].dbo.sysfiles" & vbTab & "ORDER BY fileid "
                cmdGet = New SqlCommand(strSqlGet, conMaster)
                drGet = cmdGet.ExecuteReader()
                ' Rows come ordered by fileid. The path of fileid 1 goes to pathLDF and every
                ' other path to pathMDF, so when there are several other files the last one read
                ' wins.
                While drGet.Read()
                    ' sysfiles.fileid is a smallint, hence GetInt16.
                    fileid = drGet.GetInt16(2)
                    If fileid = 1 Then ' имя лога MDF
                        pathLDF = drGet.GetString(1).Trim
                    Else
                        pathMDF = drGet.GetString(1).Trim
                    End If
                End While
                ' This reader must be closed before cmdGet runs again, since conMaster can hold
                ' only one open reader.
                drGet.Close()
                ' попробовать прочитать  backup
                cmdGet.CommandText = "RESTORE FILELISTONLY FROM disk = @path "
                ' RESTORE FILELISTONLY lists the files inside the backup without restoring
                ' anything. Column 0 is the logical name and column 2 the type, D for data and L
                ' for log.
                cmdGet.Parameters.AddWithValue("@path", txtPathRestore.Text.Trim)
                drGet = cmdGet.ExecuteReader()
                While drGet.Read()
                    ' The column value acts as the pattern, so this is true when the type is
                    ' exactly D. The data file's logical name therefore lands in logicalNameLDF,
                    ' mirroring how the path of fileid 1 landed in pathLDF above. Every other
                    ' file's name lands in logicalNameMDF, and the last row of each kind wins.
                    If "D" Like drGet.GetString(2).Trim Then ' имя лога MDF
                        logicalNameLDF = drGet.GetString(0).Trim
                    Else
                        logicalNameMDF = drGet.GetString(0).Trim
                    End If

                End While
                drGet.Close()
                cmdGet.Dispose()

                cmd = conMaster.CreateCommand
                ' MOVE pairs logicalNameLDF with pathLDF and logicalNameMDF with pathMDF. These
                ' are the variable pairs filled in step by the two loops above.
                cmd.CommandText = "RESTORE DATABASE @dbname FROM disk = @path  " & _
                 " WITH  REPLACE, MOVE @logicalNameLDF TO @pathLDF" & _
                 ", MOVE @logicalNameMDF TO @pathMDF "
                cmd.Parameters.AddWithValue("@dbname", baseName)
                cmd.Parameters.AddWithValue("@path", txtPathRestore.Text.Trim)
                cmd.Parameters.AddWithValue("@logicalNameLDF", logicalNameLDF)
                cmd.Parameters.AddWithValue("@pathLDF", pathLDF)
                cmd.Parameters.AddWithValue("@logicalNameMDF", logicalNameMDF)
                cmd.Parameters.AddWithValue("@pathMDF", pathMDF)

                i = cmd.ExecuteNonQuery
            Else
                cmd = conMaster.CreateCommand
                cmd.CommandText = "RESTORE DATABASE @dbname FROM disk = @path " & IIf(chReplace.Checked, " WITH  REPLACE ", "")
                cmd.Parameters.AddWithValue("@dbname", cmbBaseNameRestore.Text.Trim)
                cmd.Parameters.AddWithValue("@path", txtPathRestore.Text.Trim)
                i = cmd.ExecuteNonQuery
            End If

        Catch ex As SqlClient.SqlException
            Me.Cursor = Cursors.Default
            MsgErSQL(ex, vbExclamation)
            Exit Sub
        End Try
        Me.Cursor = Cursors.Default
        ' The same nonzero rule as the backup decides between the complete and failed messages.
        If Not i = 0 Then
            MessageBox.Show("Restore complete!", "Restore", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            MessageBox.Show("Restore failed!", "Restore", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If

    End Sub

    ''' <summary>
    ''' Writes the trimmed login and password back into their boxes, then requires a login and a
    ''' default database and rejects a login that FoundLogin already reports. FillLoginName runs
    ''' after either outcome, but not after a SqlException.
    ''' </summary>
    Private Sub btnCreateLogin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreateLogin.Click
        txtLoginName.Text = txtLoginName.Text.Trim
        txtPassword.Text = txtPassword.Text.Trim
        If txtLoginName.Text = "" Then
            MessageBox.Show("Login is empty!", "", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtLoginName.Focus()
            Exit Sub
        End If
        If cmbBaseNameLogin.Text = "" Then
            MessageBox.Show("Base Name is not found!", "", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            cmbBaseNameLogin.Focus()
            Exit Sub
        End If
        If FoundLogin(txtLoginName.Text) Then
            MessageBox.Show("Login " & txtLoginName.Text & " is found", "", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor
        Dim oRole As Object
        Dim i As Integer
        Dim cmd As SqlCommand
        Try
            cmd = conMaster.CreateCommand
            ' Without EXEC, a procedure call is accepted only as the first statement of a batch,
            ' which it is here.
            cmd.CommandText = "sp_addlogin  @loginame =  @loginame,  @passwd =  @passwd,  @defdb =  @defdb"
            cmd.Parameters.AddWithValue("@loginame", txtLoginName.Text)
            cmd.Parameters.AddWithValue("@passwd", txtPassword.Text)
            cmd.Parameters.AddWithValue("@defdb", Trim(cmbBaseNameLogin.Text))
            i = cmd.ExecuteNonQuery
            If Not i = 0 Then
                ' Each checked role is granted in turn. Parameters are cleared and rebound because
                ' sp_addsrvrolemember takes a different set than sp_addlogin. Role names come from
                ' each item's trimmed ToString.
                For Each oRole In CheckedListBoxRole.CheckedItems
                    cmd.CommandText = "sp_addsrvrolemember  @loginame =  @loginame,  @rolename = @rolename"
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@loginame", txtLoginName.Text)
                    cmd.Parameters.AddWithValue("@rolename", oRole.ToString.Trim)
                    i = cmd.ExecuteNonQuery

                Next
            End If
        Catch ex As SqlClient.SqlException
            Me.Cursor = Cursors.Default
            MsgErSQL(ex, vbExclamation)
            Exit Sub
        End Try
        Me.Cursor = Cursors.Default
        ' i holds the last call's count, which is the last role grant when any role was checked
        ' and otherwise sp_addlogin's count.
        If Not i = 0 Then
            MessageBox.Show("Login created!", "Login", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            MessageBox.Show("Create Login failed!", "Login", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
        FillLoginName()


    End Sub

    ''' <summary>
    ''' Unlike the other tab handlers, this one first checks that conMaster is open. Page 0 then
    ''' gets database names for the default-database combo, and page 1 gets login names for
    ''' deletion.
    ''' </summary>
    Private Sub TabControlLogin_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControlLogin.SelectedIndexChanged
        If Not conMaster.State = ConnectionState.Open Then Exit Sub
        FillLoginName()
        FillBaseName()

        Select Case TabControlLogin.SelectedIndex
            Case 0
                Dim i As Integer
                cmbBaseNameLogin.Items.Clear()
                Dim ubBase As Integer
                ubBase = arBaseName.GetUpperBound(0)
                For i = 0 To ubBase
                    cmbBaseNameLogin.Items.Add(arBaseName(i))
                Next
            Case 1
                Dim i As Integer
                cmbLoginDelete.Items.Clear()
                Dim ubLogin As Integer
                ubLogin = arLoginName.GetUpperBound(0)
                For i = 0 To ubLogin
                    cmbLoginDelete.Items.Add(arLoginName(i))
                Next

        End Select
    End Sub

    ''' <summary>
    ''' Requires a login that FoundLogin confirms and drops it with sp_droplogin. It then calls
    ''' FillLoginName and rebuilds cmbLoginDelete from arLoginName at once, without waiting for a
    ''' tab change.
    ''' </summary>
    Private Sub btnDeleteLogin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteLogin.Click
        If cmbLoginDelete.Text = "" Then
            MessageBox.Show("Login Name is empty!", "", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            cmbLoginDelete.Focus()
            Exit Sub
        End If


        If Not FoundLogin(cmbLoginDelete.Text) Then
            MessageBox.Show("Login " & cmbLoginDelete.Text & " is not found", "", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor
        Dim i As Integer
        Try
            Dim cmd As SqlCommand = conMaster.CreateCommand
            cmd.CommandText = "sp_droplogin @loginame =  @loginame "
            cmd.Parameters.AddWithValue("@loginame", cmbLoginDelete.Text)
            i = cmd.ExecuteNonQuery
        Catch ex As SqlClient.SqlException
            Me.Cursor = Cursors.Default
            MsgErSQL(ex, vbExclamation)
            Exit Sub
        End Try
        Me.Cursor = Cursors.Default
        If Not i = 0 Then
            MessageBox.Show("Login deleted!", "Login", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            MessageBox.Show("Delete Login failed!", "Login", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
        FillLoginName()
        Dim ubLogin As Integer
        Dim j As Integer
        cmbLoginDelete.Items.Clear()
        ubLogin = arLoginName.GetUpperBound(0)
        For j = 0 To ubLogin
            cmbLoginDelete.Items.Add(arLoginName(j))
        Next
    End Sub

    ''' <summary>
    ''' Switching to page 1 reloads cmbBaseNameLogin from arBaseName as it currently stands, without
    ''' calling FillBaseName first.
    ''' </summary>
    Private Sub TabControlMain_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControlMain.SelectedIndexChanged
        Select Case TabControlMain.SelectedIndex
            Case 0
            Case 1
                cmbBaseNameLogin.Items.Clear()
                Dim i As Integer
                For i = 0 To arBaseName.GetUpperBound(0)
                    cmbBaseNameLogin.Items.Add(arBaseName(i))
                Next
        End Select

    End Sub

    Private Sub btnPathSQL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPathSQL.Click
        OpenFileDialog1.Filter = "SQL-files (*.sql)|*.sql|All files (*.*)|*.*"
        OpenFileDialog1.DefaultExt = "sql"
        ' FilterIndex is 1-based, so 2 preselects All files. Because the dialog is shared, this
        ' index and Multiselect stay set for later pickers.
        OpenFileDialog1.FilterIndex = 2
        OpenFileDialog1.Multiselect = False
        OpenFileDialog1.ShowReadOnly = True
        OpenFileDialog1.Title = "Open SQL-file"
        OpenFileDialog1.ReadOnlyChecked = True
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then txtPathSQL.Text = OpenFileDialog1.FileName.Trim
    End Sub

    ''' <summary>
    ''' A missing file is ignored silently. Otherwise the file's text is appended after a line break
    ''' to whatever txtSQL already holds, rather than replacing it.
    ''' </summary>
    Private Sub btnLoadSQL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadSQL.Click
        If Not File.Exists(txtPathSQL.Text.Trim) Then Exit Sub
        txtSQL.Text = txtSQL.Text & vbCrLf & LoadTxtFile(txtPathSQL.Text.Trim)

    End Sub

    ''' <summary>
    ''' Appends each line with CRLF and tests for the end only after appending, so the final Nothing
    ''' read adds one more CRLF. A two-line file "a", "b" thus yields "a", CRLF, "b", CRLF, CRLF. On
    ''' error the box is shown, and the function returns what it had gathered so far, or Nothing if
    ''' nothing was read.
    ''' </summary>
    Private Function LoadTxtFile(ByVal strPathFile As String) As String
        Try
            Dim r As StreamReader = File.OpenText(strPathFile)
            Dim line As String
            Do
                line = r.ReadLine()
                LoadTxtFile = LoadTxtFile & line & vbCrLf
            Loop Until line Is Nothing
            r.Close()
        Catch ex As Exception
            MsgBox("Error!" & vbCrLf & ex.ToString, MsgBoxStyle.Exclamation)
        End Try

    End Function

    ''' <summary>
    ''' Sends the whole text box to the server as one batch with a 300-second timeout. The GO
    ''' separator is understood only by client tools, so it cannot appear in the text.
    ''' </summary>
    Private Sub btnExecSQL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExecSQL.Click
        Try

            Dim cmd As SqlCommand = conMaster.CreateCommand
            cmd.CommandText = txtSQL.Text
            cmd.CommandTimeout = 300
            Dim i As Integer
            Me.Cursor = Cursors.WaitCursor
            i = cmd.ExecuteNonQuery
            Me.Cursor = Cursors.Default
            ' The count is ExecuteNonQuery's total of rows affected, which is -1 when the batch
            ' changes no rows.
            MsgBox("Ok!" & vbCrLf & "Records affected: " & i, MsgBoxStyle.Exclamation)
        Catch ex As SqlClient.SqlException
            ' Both catch branches reset the cursor. The wait cursor is set only after the command
            ' is created, so an earlier failure leaves the default cursor in place.
            Me.Cursor = Cursors.Default
            MsgBox("Error!" & vbCrLf & ex.ToString, MsgBoxStyle.Critical)
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MsgBox("Error!" & vbCrLf & ex.ToString, MsgBoxStyle.Critical)
        End Try

    End Sub
End Class
