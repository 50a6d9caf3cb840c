' The stand-in server's state: databases, logins and connections, and the statements on them.
Public Class Server
    Public Class Database
        Public Name As String
        ' Index 0 is the data file (fileid 1, type D), index 1 the log file (fileid 2, type L).
        Public Logical(1) As String
        Public Physical(1) As String
    End Class

    Public Class Login
        Public Name As String
        Public Password As String
        Public DefaultDatabase As String
        Public ReadOnly Roles As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
    End Class

    Private Shared ReadOnly FileTypes As String() = {"D", "L"}
    Private Shared ReadOnly ServerRoles As String() = {"sysadmin", "securityadmin", "serveradmin", "setupadmin", "processadmin", "diskadmin", "dbcreator", "bulkadmin"}
    Private Const BackupMark As String = "MsdeServer backup 1"
    ' A value in a statement: a parameter, a quoted string, a bracketed or plain name.
    Private Const V As String = "('(?:[^']|'')*'|@\w+|\[(?:[^\]]|\]\])*\]|[\w.]+)"

    Private ReadOnly Databases As New Dictionary(Of String, Database)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly Logins As New Dictionary(Of String, Login)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly Sessions As New List(Of Session)
    Private NextSpid As Short = 51

    Public Sub New(ByVal dataDir As String, ByVal saPassword As String)
        Directory.CreateDirectory(dataDir)
        For Each d As String() In {New String() {"master", "master", "mastlog"}, New String() {"tempdb", "tempdev", "templog"},
                                   New String() {"model", "modeldev", "modellog"}, New String() {"msdb", "msdbdata", "msdblog"}}
            Dim db As New Database With {.Name = d(0)}
            db.Logical = {d(1), d(2)}
            db.Physical = {Path.Combine(dataDir, d(0) & ".mdf"), Path.Combine(dataDir, d(2) & ".ldf")}
            For Each f As String In db.Physical
                If Not File.Exists(f) Then File.WriteAllBytes(f, New Byte() {})
            Next
            Databases(db.Name) = db
        Next
        Logins("sa") = New Login With {.Name = "sa", .Password = saPassword, .DefaultDatabase = "master"}
        Logins("sa").Roles.Add("sysadmin")
    End Sub

    ' LOGIN7: checks the login and its password and opens the initial database.
    Public Sub Enter(ByVal s As Session, ByVal user As String, ByVal password As String, ByVal database As String)
        SyncLock Me
            Dim login As Login = Nothing
            If Not Logins.TryGetValue(user, login) OrElse login.Password <> password Then
                Throw New ServerError(18456, "Login failed for user '" & user & "'.", "", 14)
            End If
            If database = "" Then database = login.DefaultDatabase
            If Not Databases.ContainsKey(database) Then
                Throw New ServerError(4060, "Cannot open database requested in login '" & database & "'. Login fails.", "", 11)
            End If
            s.Database = Databases(database).Name
            s.InitialDatabase = s.Database
            s.Spid = NextSpid
            ' Spids here only count up and are never handed out again, unlike SQL Server, which
            ' reuses the spid of a closed connection.
            NextSpid += 1S
            Sessions.Add(s)
        End SyncLock
    End Sub

    Public Sub Leave(ByVal s As Session)
        SyncLock Me
            Sessions.Remove(s)
        End SyncLock
    End Sub

    Public Sub Execute(ByVal s As Session, ByVal sql As String, ByVal p As Dictionary(Of String, String), ByVal r As Reply)
        Dim text As String = Regex.Replace(sql, "\s+", " ").Trim()
        Dim m As Match = Nothing
        Dim value = Function(i As Integer) Resolve(m.Groups(i).Value, p)
        SyncLock Me
            If Matches(text, "^select name from master\.dbo\.sysdatabases where has_dbaccess\(name\) = 1$", m) Then
                ' Every database is listed whatever the login, unlike SQL Server, where
                ' has_dbaccess leaves out databases the login cannot enter.
                r.Table({"name"}, {GetType(String)}, Databases.Keys.Select(Function(n) New Object() {n}))
            ElseIf Matches(text, "^SELECT name = CONVERT\(sysname, name\) From master\.dbo\.sysxlogins Where srvid Is Null$", m) Then
                r.Table({"name"}, {GetType(String)}, Logins.Keys.Select(Function(n) New Object() {n}))
            ElseIf Matches(text, "^SELECT RTRIM\(hostname\) as hostname, RTRIM\(nt_username\) as nt_username, last_batch, open_tran, RTRIM\(program_name\) as program_name FROM master\.dbo\.sysprocesses WHERE dbid = DB_ID\(" & V & "\)$", m) Then
                ' Here nt_username is always empty and open_tran always 0, whereas SQL Server
                ' reports the Windows user and the open transaction count.
                r.Table({"hostname", "nt_username", "last_batch", "open_tran", "program_name"},
                        {GetType(String), GetType(String), GetType(DateTime), GetType(Short), GetType(String)},
                        InDatabase(value(1)).Select(Function(x) New Object() {x.HostName, "", x.LastBatch, 0S, x.ProgramName}))
            ElseIf Matches(text, "^SELECT spid FROM master\.dbo\.sysprocesses WHERE dbid = DB_ID\(" & V & "\)$", m) Then
                r.Table({"spid"}, {GetType(Short)}, InDatabase(value(1)).Select(Function(x) New Object() {x.Spid}))
            ElseIf Matches(text, "^KILL (\d+)$", m) Then
                ' Any login may kill here, while SQL Server allows KILL only to members of
                ' sysadmin and processadmin.
                Kill(s, CInt(m.Groups(1).Value))
            ElseIf Matches(text, "^(?:EXEC )?(sp_\w+)((?: @\w+ ?= ?" & V & ",?)*)$", m) Then
                Dim args As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                For Each a As Match In Regex.Matches(m.Groups(2).Value, "@(\w+) ?= ?" & V)
                    args(a.Groups(1).Value) = Resolve(a.Groups(2).Value, p)
                Next
                Procedure(s, m.Groups(1).Value, args)
            ElseIf Matches(text, "^BACKUP DATABASE " & V & " TO disk = " & V & " WITH FORMAT, INIT$", m) Then
                ' The backup is written in this program's own format, so SQL Server could not
                ' restore it, and a real SQL Server backup cannot be read here.
                Backup(Find(value(1)), value(2))
            ElseIf Matches(text, "^SELECT name, filename, fileid FROM " & V & "\.dbo\.sysfiles ORDER BY fileid$", m) Then
                Dim db As Database = Find(value(1))
                r.Table({"name", "filename", "fileid"}, {GetType(String), GetType(String), GetType(Short)},
                        {New Object() {db.Logical(0), db.Physical(0), 1S}, New Object() {db.Logical(1), db.Physical(1), 2S}})
            ElseIf Matches(text, "^RESTORE FILELISTONLY FROM disk = " & V & "$", m) Then
                Dim backup As Database = ReadBackup(value(1), Nothing)
                r.Table({"LogicalName", "PhysicalName", "Type"}, {GetType(String), GetType(String), GetType(String)},
                        {0, 1}.Select(Function(i) New Object() {backup.Logical(i), backup.Physical(i), FileTypes(i)}))
            ElseIf Matches(text, "^RESTORE DATABASE " & V & " FROM disk = " & V & "(?: WITH (.*))?$", m) Then
                Restore(s, value(1), value(2), m.Groups(3).Value, p)
            Else
                Batch(s, sql, r)
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' No procedure here checks the caller's roles, unlike SQL Server, where these procedures need
    ''' membership in a fixed server role such as sysadmin or securityadmin.
    ''' </summary>
    Private Sub Procedure(ByVal s As Session, ByVal name As String, ByVal args As Dictionary(Of String, String))
        Dim arg = Function(key As String) If(args.ContainsKey(key), args(key), Nothing)
        Select Case name.ToLowerInvariant()
            Case "sp_attach_db"
                Dim files As String() = {arg("filename1"), arg("filename2")}
                For Each f As String In files
                    If f Is Nothing OrElse Not File.Exists(f) Then
                        Throw New ServerError(5120, "Unable to open the physical file """ & f & """. Operating system error 2: ""2(The system cannot find the file specified.)"".", name)
                    End If
                Next
                If Databases.ContainsKey(arg("dbname")) Then Throw New ServerError(1801, "Database '" & arg("dbname") & "' already exists.", name)
                Dim db As New Database With {.Name = arg("dbname"), .Physical = files}
                ' Logical names are taken from the file names here, whereas SQL Server reads them
                ' from the attached files.
                db.Logical = files.Select(Function(f) Path.GetFileNameWithoutExtension(f)).ToArray()
                Databases(db.Name) = db
            Case "sp_detach_db"
                Dim db As Database = Find(arg("dbname"), 15010, name)
                If Array.IndexOf({"master", "model", "msdb", "tempdb"}, db.Name.ToLowerInvariant()) >= 0 Then
                    Throw New ServerError(3708, "Cannot detach the database '" & db.Name & "' because it is a system database.", name)
                End If
                If InDatabase(db.Name).Any(Function(x) x IsNot s) Then
                    Throw New ServerError(3703, "Cannot detach the database '" & db.Name & "' because it is currently in use.", name)
                End If
                Databases.Remove(db.Name)
            Case "sp_addlogin"
                If Logins.ContainsKey(arg("loginame")) Then Throw New ServerError(15025, "The login '" & arg("loginame") & "' already exists.", name)
                Dim db As Database = Find(If(arg("defdb"), "master"), 15010, name)
                ' The password is kept as plain text here; SQL Server stores only a hash.
                Logins(arg("loginame")) = New Login With {.Name = arg("loginame"), .Password = If(arg("passwd"), ""), .DefaultDatabase = db.Name}
            Case "sp_addsrvrolemember"
                Dim login As Login = FindLogin(arg("loginame"), name)
                If Not ServerRoles.Contains(arg("rolename"), StringComparer.OrdinalIgnoreCase) Then
                    Throw New ServerError(15402, "'" & arg("rolename") & "' is not a fixed server role.", name)
                End If
                login.Roles.Add(arg("rolename"))
            Case "sp_droplogin"
                Dim login As Login = FindLogin(arg("loginame"), name)
                If login.Name = "sa" Then Throw New ServerError(15405, "Cannot use the special principal 'sa'.", name)
                Logins.Remove(login.Name)
            Case Else
                Throw New ServerError(2812, "Could not find stored procedure '" & name & "'.")
        End Select
    End Sub

    Private Sub Kill(ByVal s As Session, ByVal spid As Integer)
        If spid = s.Spid Then Throw New ServerError(6104, "Cannot use KILL to kill your own process.")
        Dim target As Session = Sessions.FirstOrDefault(Function(x) x.Spid = spid)
        If target Is Nothing Then Throw New ServerError(6106, "Process ID " & spid & " is not an active process ID.")
        Sessions.Remove(target)
        target.Client.Close()
    End Sub

    ' The backup file: a mark, the database's name, then for each file its logical name, path and bytes.
    Private Sub Backup(ByVal db As Database, ByVal target As String)
        Try
            Using w As New BinaryWriter(File.Create(target))
                w.Write(BackupMark)
                w.Write(db.Name)
                For i As Integer = 0 To 1
                    Dim bytes As Byte() = File.ReadAllBytes(db.Physical(i))
                    w.Write(db.Logical(i))
                    w.Write(db.Physical(i))
                    w.Write(bytes.Length)
                    w.Write(bytes)
                Next
            End Using
        Catch ex As IOException
            Throw New ServerError(3201, "Cannot open backup device '" & target & "'. Device error or device off-line. " & ex.Message)
        End Try
    End Sub

    ' Reads a backup's database and files; contents(i) gets file i's bytes when contents is given.
    Private Function ReadBackup(ByVal source As String, ByVal contents As List(Of Byte())) As Database
        If Not File.Exists(source) Then Throw New ServerError(3201, "Cannot open backup device '" & source & "'. Device error or device off-line.")
        Try
            Using rd As New BinaryReader(File.OpenRead(source))
                If rd.ReadString() <> BackupMark Then Throw New EndOfStreamException()
                Dim db As New Database With {.Name = rd.ReadString()}
                For i As Integer = 0 To 1
                    db.Logical(i) = rd.ReadString()
                    db.Physical(i) = rd.ReadString()
                    Dim bytes As Byte() = rd.ReadBytes(rd.ReadInt32())
                    If contents IsNot Nothing Then contents.Add(bytes)
                Next
                Return db
            End Using
        Catch ex As IOException
            Throw New ServerError(3241, "The media family on device '" & source & "' is incorrectly formed. SQL Server cannot process this media family.")
        End Try
    End Function

    Private Sub Restore(ByVal s As Session, ByVal name As String, ByVal source As String, ByVal options As String, ByVal p As Dictionary(Of String, String))
        Dim contents As New List(Of Byte())
        Dim backup As Database = ReadBackup(source, contents)
        Dim existing As Database = Nothing
        If Databases.TryGetValue(name, existing) Then
            If Not Regex.IsMatch(options, "(^|, ?)REPLACE(,|$)", RegexOptions.IgnoreCase) AndAlso Not String.Equals(existing.Name, backup.Name, StringComparison.OrdinalIgnoreCase) Then
                Throw New ServerError(3154, "The backup set holds a backup of a database other than the existing '" & existing.Name & "' database.")
            End If
            If InDatabase(existing.Name).Any(Function(x) x IsNot s) Then
                Throw New ServerError(3101, "Exclusive access could not be obtained because the database is in use.")
            End If
        End If
        Dim db As New Database With {.Name = If(existing IsNot Nothing, existing.Name, name), .Logical = backup.Logical, .Physical = backup.Physical}
        For Each move As Match In Regex.Matches(options, "MOVE " & V & " TO " & V, RegexOptions.IgnoreCase)
            Dim i As Integer = Array.FindIndex(backup.Logical, Function(l) String.Equals(l, Resolve(move.Groups(1).Value, p), StringComparison.OrdinalIgnoreCase))
            If i < 0 Then Throw New ServerError(3234, "Logical file '" & Resolve(move.Groups(1).Value, p) & "' is not part of database '" & name & "'. Use RESTORE FILELISTONLY to list the logical file names.")
            db.Physical(i) = Resolve(move.Groups(2).Value, p)
        Next
        For i As Integer = 0 To 1
            File.WriteAllBytes(db.Physical(i), contents(i))
        Next
        Databases(db.Name) = db
    End Sub

    ' Anything else is the SQL tab's batch. A USE at its start, at the start of a line or after a ";"
    ' (comments may stand before it) switches the database for what follows, and each part runs in
    ' SQLite on its database's data file.
    Private Sub Batch(ByVal s As Session, ByVal sql As String, ByVal r As Reply)
        ' The batch is SQLite's SQL, not T-SQL, and a SELECT in it sends no rows back, unlike SQL
        ' Server; only one row count, summed over all parts, is reported.
        Dim changed As Long = 0
        Dim start As Integer = 0
        For Each m As Match In Regex.Matches(sql, "(?:^|;)(?:\s|--[^\n]*|/\*[\s\S]*?\*/)*USE\s+" & V, RegexOptions.IgnoreCase Or RegexOptions.Multiline)
            changed += Run(s.Database, sql.Substring(start, m.Index - start))
            Dim before As String = s.Database
            s.Database = Find(Resolve(m.Groups(1).Value, Nothing)).Name
            r.EnvChange(1, s.Database, before)
            start = m.Index + m.Length
        Next
        changed += Run(s.Database, sql.Substring(start))
        If changed > 0 Then r.Changed(changed)
    End Sub

    ' Runs a part of a batch on a database's data file; returns the rows it changed.
    Private Function Run(ByVal database As String, ByVal sql As String) As Long
        If sql.Trim() = "" Then Return 0
        Try
            Using con As New SqliteConnection("Data Source=" & Databases(database).Physical(0) & ";Pooling=False")
                con.Open()
                Dim cmd As SqliteCommand = con.CreateCommand()
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()
                cmd.CommandText = "SELECT total_changes()"
                Return CLng(cmd.ExecuteScalar())
            End Using
        Catch ex As SqliteException
            ' SQLite's error code is passed on as the error number, so the numbers differ from SQL
            ' Server's.
            Throw New ServerError(ex.SqliteErrorCode, ex.Message)
        End Try
    End Function

    Private Function InDatabase(ByVal name As String) As IEnumerable(Of Session)
        Return Sessions.Where(Function(x) String.Equals(x.Database, name, StringComparison.OrdinalIgnoreCase)).ToList()
    End Function

    Private Function Find(ByVal name As String, Optional ByVal number As Integer = 911, Optional ByVal procedure As String = "") As Database
        Dim db As Database = Nothing
        If name IsNot Nothing AndAlso Databases.TryGetValue(name, db) Then Return db
        If number = 911 Then Throw New ServerError(911, "Could not locate entry in sysdatabases for database '" & name & "'. No entry found with that name. Make sure that the name is entered correctly.")
        Throw New ServerError(number, "The database '" & name & "' does not exist. Supply a valid database name.", procedure)
    End Function

    Private Function FindLogin(ByVal name As String, ByVal procedure As String) As Login
        Dim login As Login = Nothing
        If name Is Nothing OrElse Not Logins.TryGetValue(name, login) Then
            Throw New ServerError(15007, "'" & name & "' is not a valid login or you do not have permission.", procedure)
        End If
        Return login
    End Function

    Private Shared Function Matches(ByVal text As String, ByVal pattern As String, ByRef m As Match) As Boolean
        m = Regex.Match(text, pattern, RegexOptions.IgnoreCase)
        Return m.Success
    End Function

    ' The value of a statement's argument: a parameter's value, an unquoted string or a plain name.
    Private Shared Function Resolve(ByVal token As String, ByVal p As Dictionary(Of String, String)) As String
        If token.StartsWith("@") Then
            If p Is Nothing OrElse Not p.ContainsKey(token) Then Throw New ServerError(137, "Must declare the variable '" & token & "'.")
            Return p(token)
        ElseIf token.StartsWith("'") Then
            Return token.Substring(1, token.Length - 2).Replace("''", "'")
        ElseIf token.StartsWith("[") Then
            Return token.Substring(1, token.Length - 2).Replace("]]", "]")
        End If
        Return token
    End Function
End Class
