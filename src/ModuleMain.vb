' Shared settings and lookups for a tool that works against a SQL Server master database.
' conMaster is a shared connection that callers must open first. FillBaseName and FillLoginName
' then read into arBaseName and arLoginName, which FoundBase and FoundLogin search by name,
' ignoring case. The other helpers take settings from AdminMSDE.ini beside the executable and
' expand placeholders in paths.
Imports System.Data
Imports System.Data.SqlClient
Module ModuleMain
    Public conMaster As New SqlConnection
    Public ServerName As String
    Public BaseName As String
    Public MdfFileName As String
    Public LdfFileName As String
    Public ZipFileName As String
    Public UserLogin As String
    Public UserPassw As String
    Public AdminLogin As String
    Public AdminPassw As String
    Public SourceDir As String
    Public DestinationDir As String
    Public arBaseName() As String
    Public arLoginName() As String
    ''' <summary>
    ''' Trailing slashes are trimmed so that Path.Combine and %AppDir% substitution join cleanly;
    ''' "C:\Tools\" becomes "C:\Tools".
    ''' </summary>
    Public AppDir As String = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("\"c, "/"c)
    ''' <summary>
    ''' Shows the SQL error number, message and procedure in one box, using an exclamation icon
    ''' unless a caller passes another style.
    ''' </summary>
    Public Sub MsgErSQL(ByVal er As SqlClient.SqlException, Optional ByVal intMsgBoxStyle As Integer = vbExclamation)
        MsgBox("Error! Error N " & er.Number & vbCrLf & er.Message & vbCrLf & er.Procedure, intMsgBoxStyle)
    End Sub
    Public Function UpdatePath(ByVal strPath As String) As String
        Dim strResult As String
        strResult = Trim(strPath)
        ' Only trimmed strings longer than six characters get placeholder expansion. For example,
        ' "%AppDir%\data\" with AppDir "C:\Tools" becomes "C:\Tools\data".
        If Len(strResult) > 6 Then
            strResult = Replace(strResult, "%windir%", Environ("windir"), , , vbTextCompare)
            strResult = Replace(strResult, "%ProgramFiles%", Environ("ProgramFiles"), , , vbTextCompare)
            strResult = Replace(strResult, "%App.Path%", AppDir, , , vbTextCompare)
            strResult = Replace(strResult, "%AppDir%", AppDir, , , vbTextCompare)
        End If
        ' Only one trailing backslash is removed, so "C:\" becomes "C:".
        strResult = If(Right(strResult, 1) = "\", Left(strResult, strResult.Length - 1), strResult)
        Return strResult
    End Function
    ''' <summary>
    ''' Reads strName=value from AdminMSDE.ini in AppDir; the key match ignores case. Returns strDefault
    ''' when the file or the key is missing.
    ''' </summary>
    Public Function GetParamINI(ByVal strName As String, ByVal strDefault As String) As String
        Dim strFile As String = IO.Path.Combine(AppDir, "AdminMSDE.ini")
        If Not IO.File.Exists(strFile) Then Return strDefault
        Dim strLine As String
        ' Lines without "=" are skipped and the first matching key wins. The value is everything
        ' after the first "=", so "ServerName = PC1\SQL" yields "PC1\SQL".
        For Each strLine In IO.File.ReadAllLines(strFile)
            Dim i As Integer = InStr(strLine, "=")
            If i > 0 AndAlso StrComp(Trim(Left(strLine, i - 1)), strName, vbTextCompare) = 0 Then
                Return Trim(Mid(strLine, i + 1))
            End If
        Next
        Return strDefault
    End Function
    Public Function GetServerName() As String
        Dim strResult As String
        ' Falls back to "(local)" when the ini gives no ServerName; %ComputerName% is then
        ' replaced with this machine's name.
        strResult = GetParamINI("ServerName", "(local)")
        strResult = Replace(strResult, "%ComputerName%", Environ("ComputerName"), , , vbTextCompare)
        Return strResult
    End Function
    Public Function FoundBase(ByVal strBaseName As String) As Boolean
        Dim bolResult As Boolean = False
        Dim i As Integer
        ' Relies on FillBaseName having filled arBaseName, and stops at the first case-insensitive
        ' match.
        For i = 0 To arBaseName.GetUpperBound(0)
            If StrComp(strBaseName, arBaseName(i), vbTextCompare) = 0 Then
                bolResult = True
                Exit For
            End If
        Next
        Return bolResult
    End Function
    Public Sub FillBaseName()
        Dim com As New SqlClient.SqlCommand
        Dim dr As SqlClient.SqlDataReader
        Dim j As Integer
        Try
            ' On a closed connection this returns without touching the array.
            If conMaster.State <> ConnectionState.Open Then Exit Sub
            com.Connection = conMaster
            ' has_dbaccess keeps only the databases the current login can open.
            com.CommandText = "select name from master.dbo.sysdatabases" & _
                              " where has_dbaccess(name) = 1"
            com.CommandType = CommandType.Text
            dr = com.ExecuteReader()
        Catch ex As SqlException
            MsgErSQL(ex)
            Exit Sub
        Catch exp As Exception
            MessageBox.Show("Error! " & vbCrLf & exp.Message & vbCrLf & exp.ToString(), _
                "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try
        ' The array grows by one per row, so after a read it holds exactly the returned names; if
        ' no rows come back, its earlier contents stay.
        j = 0
        While dr.Read()
            ReDim Preserve arBaseName(j)
            arBaseName(j) = dr.GetValue(0).ToString()
            j += 1
        End While
        dr.Close()
    End Sub
    Public Sub FillLoginName()
        Dim com As New SqlClient.SqlCommand
        Dim dr As SqlClient.SqlDataReader
        Dim j As Integer
        Try
            If conMaster.State <> ConnectionState.Open Then Exit Sub
            com.Connection = conMaster
            ' Lists names from sysxlogins rows whose srvid is null, converted to sysname.
            com.CommandText = "SELECT  name = CONVERT(sysname, name)" & _
                                " From master.dbo.sysxlogins" & _
                                " Where srvid Is Null "
            com.CommandType = CommandType.Text
            dr = com.ExecuteReader()
        Catch ex As SqlException
            MsgErSQL(ex)
            Exit Sub
        Catch exp As Exception
            MessageBox.Show("Error! " & vbCrLf & exp.Message & vbCrLf & exp.ToString(), _
                "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try
        j = 0
        While dr.Read()
            ReDim Preserve arLoginName(j)
            arLoginName(j) = dr.GetValue(0).ToString()
            j += 1
        End While
        dr.Close()
    End Sub
    Public Function FoundLogin(ByVal strLoginName As String) As Boolean
        Dim bolResult As Boolean = False
        Dim i As Integer
        ' Relies on FillLoginName having filled arLoginName, and stops at the first
        ' case-insensitive match.
        For i = 0 To arLoginName.GetUpperBound(0)
            If StrComp(strLoginName, arLoginName(i), vbTextCompare) = 0 Then
                bolResult = True
                Exit For
            End If
        Next
        Return bolResult
    End Function
End Module
