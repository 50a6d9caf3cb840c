Imports System.Data.SqlClient

Partial Public Class frmLogin

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub btnConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConnect.Click
        ' Server and login are trimmed, but the password is taken exactly as typed.
        ServerName = txtServerName.Text.Trim
        AdminLogin = txtLogin.Text.Trim
        AdminPassw = txtPassword.Text
        ' Opens against master with a 45-second timeout; on success the connection stays open
        ' after the dialog closes.
        conMaster.ConnectionString = "Password=" & AdminPassw & ";Persist Security Info=True; User ID=" & AdminLogin & _
        "; Connection Timeout = 45;Initial Catalog = master ;Data Source= " & ServerName
        Me.Cursor = Cursors.WaitCursor
        Try
            conMaster.Open()
        Catch ex As SqlException
            ' Each failure path resets the cursor itself because Exit Sub skips the reset after
            ' the Try.
            Me.Cursor = Cursors.Default
            ' The dialog stays open so the values can be corrected again.
            MsgErSQL(ex)
            Exit Sub
        Catch exp As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show("Error! " & vbCrLf & exp.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try
        Me.Cursor = Cursors.Default
        ' The dialog closes only once the connection has opened.
        Me.Close()
    End Sub

End Class
