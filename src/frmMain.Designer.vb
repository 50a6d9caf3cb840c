Partial Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents TabControlBase As System.Windows.Forms.TabControl
    Friend WithEvents TabPageAttache As System.Windows.Forms.TabPage
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TabPageDetach As System.Windows.Forms.TabPage
    Friend WithEvents btnDetach As System.Windows.Forms.Button
    Friend WithEvents btnCheckConnect As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TabPageBackup As System.Windows.Forms.TabPage
    Friend WithEvents TabPageRestore As System.Windows.Forms.TabPage
    Friend WithEvents btnPathLDF As System.Windows.Forms.Button
    Friend WithEvents btnPathMDF As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents txtPathMDF As System.Windows.Forms.TextBox
    Friend WithEvents txtBaseName As System.Windows.Forms.TextBox
    Friend WithEvents txtPathLDF As System.Windows.Forms.TextBox
    Friend WithEvents btnAttache As System.Windows.Forms.Button
    Friend WithEvents txtTitle As System.Windows.Forms.Label

    Friend WithEvents btnBackup As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnPathBackup As System.Windows.Forms.Button
    Friend WithEvents txtPathBackup As System.Windows.Forms.TextBox
    Friend WithEvents cmbBaseNameBackup As System.Windows.Forms.ComboBox
    Friend WithEvents cmbBaseNameDetach As System.Windows.Forms.ComboBox
    Friend WithEvents btnPathRestore As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtPathRestore As System.Windows.Forms.TextBox
    Friend WithEvents btnRestore As System.Windows.Forms.Button
    Friend WithEvents cmbBaseNameRestore As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents btnKillConnections As System.Windows.Forms.Button
    Friend WithEvents TabControlMain As System.Windows.Forms.TabControl
    Friend WithEvents btnKillAllConnectionForRestore As System.Windows.Forms.Button
    Friend WithEvents btnCheckConnectForRestore As System.Windows.Forms.Button
    Friend WithEvents TabPageBase As System.Windows.Forms.TabPage
    Friend WithEvents TabPageLogin As System.Windows.Forms.TabPage
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents TabControlLogin As System.Windows.Forms.TabControl
    Friend WithEvents TabPageCreateLogin As System.Windows.Forms.TabPage
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents btnCreateLogin As System.Windows.Forms.Button
    Friend WithEvents txtLoginName As System.Windows.Forms.TextBox
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents cmbBaseNameLogin As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents btnDeleteLogin As System.Windows.Forms.Button
    Friend WithEvents CheckedListBoxRole As System.Windows.Forms.CheckedListBox
    Friend WithEvents cmbLoginDelete As System.Windows.Forms.ComboBox
    Friend WithEvents TabPageDeleteLogin As System.Windows.Forms.TabPage
    Friend WithEvents TabPageSQL As System.Windows.Forms.TabPage
    Friend WithEvents btnPathSQL As System.Windows.Forms.Button
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents btnLoadSQL As System.Windows.Forms.Button
    Friend WithEvents txtSQL As System.Windows.Forms.TextBox
    Friend WithEvents btnExecSQL As System.Windows.Forms.Button
    Friend WithEvents txtPathSQL As System.Windows.Forms.TextBox
    Friend WithEvents lblServerName As System.Windows.Forms.Label
    Friend WithEvents chReplace As System.Windows.Forms.CheckBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMain))
        Me.TabControlMain = New System.Windows.Forms.TabControl
        Me.TabPageBase = New System.Windows.Forms.TabPage
        Me.TabControlBase = New System.Windows.Forms.TabControl
        Me.TabPageAttache = New System.Windows.Forms.TabPage
        Me.btnPathLDF = New System.Windows.Forms.Button
        Me.btnPathMDF = New System.Windows.Forms.Button
        Me.btnAttache = New System.Windows.Forms.Button
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtBaseName = New System.Windows.Forms.TextBox
        Me.txtPathLDF = New System.Windows.Forms.TextBox
        Me.txtPathMDF = New System.Windows.Forms.TextBox
        Me.TabPageDetach = New System.Windows.Forms.TabPage
        Me.btnKillConnections = New System.Windows.Forms.Button
        Me.btnDetach = New System.Windows.Forms.Button
        Me.btnCheckConnect = New System.Windows.Forms.Button
        Me.cmbBaseNameDetach = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.TabPageBackup = New System.Windows.Forms.TabPage
        Me.btnPathBackup = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtPathBackup = New System.Windows.Forms.TextBox
        Me.btnBackup = New System.Windows.Forms.Button
        Me.cmbBaseNameBackup = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.TabPageRestore = New System.Windows.Forms.TabPage
        Me.btnKillAllConnectionForRestore = New System.Windows.Forms.Button
        Me.btnCheckConnectForRestore = New System.Windows.Forms.Button
        Me.btnPathRestore = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtPathRestore = New System.Windows.Forms.TextBox
        Me.btnRestore = New System.Windows.Forms.Button
        Me.cmbBaseNameRestore = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.TabPageLogin = New System.Windows.Forms.TabPage
        Me.TabControlLogin = New System.Windows.Forms.TabControl
        Me.TabPageCreateLogin = New System.Windows.Forms.TabPage
        Me.CheckedListBoxRole = New System.Windows.Forms.CheckedListBox
        Me.cmbBaseNameLogin = New System.Windows.Forms.ComboBox
        Me.txtPassword = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtLoginName = New System.Windows.Forms.TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.btnCreateLogin = New System.Windows.Forms.Button
        Me.TabPageDeleteLogin = New System.Windows.Forms.TabPage
        Me.btnDeleteLogin = New System.Windows.Forms.Button
        Me.cmbLoginDelete = New System.Windows.Forms.ComboBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.TabPageSQL = New System.Windows.Forms.TabPage
        Me.btnExecSQL = New System.Windows.Forms.Button
        Me.txtSQL = New System.Windows.Forms.TextBox
        Me.btnPathSQL = New System.Windows.Forms.Button
        Me.Label13 = New System.Windows.Forms.Label
        Me.txtPathSQL = New System.Windows.Forms.TextBox
        Me.btnLoadSQL = New System.Windows.Forms.Button
        Me.btnExit = New System.Windows.Forms.Button
        Me.txtTitle = New System.Windows.Forms.Label
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.lblServerName = New System.Windows.Forms.Label
        Me.chReplace = New System.Windows.Forms.CheckBox
        Me.TabControlMain.SuspendLayout()
        Me.TabPageBase.SuspendLayout()
        Me.TabControlBase.SuspendLayout()
        Me.TabPageAttache.SuspendLayout()
        Me.TabPageDetach.SuspendLayout()
        Me.TabPageBackup.SuspendLayout()
        Me.TabPageRestore.SuspendLayout()
        Me.TabPageLogin.SuspendLayout()
        Me.TabControlLogin.SuspendLayout()
        Me.TabPageCreateLogin.SuspendLayout()
        Me.TabPageDeleteLogin.SuspendLayout()
        Me.TabPageSQL.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControlMain
        '
        Me.TabControlMain.Controls.Add(Me.TabPageBase)
        Me.TabControlMain.Controls.Add(Me.TabPageLogin)
        Me.TabControlMain.Controls.Add(Me.TabPageSQL)
        Me.TabControlMain.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.TabControlMain.Location = New System.Drawing.Point(8, 70)
        Me.TabControlMain.Name = "TabControlMain"
        Me.TabControlMain.SelectedIndex = 0
        Me.TabControlMain.Size = New System.Drawing.Size(624, 184)
        Me.TabControlMain.TabIndex = 0
        '
        'TabPageBase
        '
        Me.TabPageBase.Controls.Add(Me.TabControlBase)
        Me.TabPageBase.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.TabPageBase.Location = New System.Drawing.Point(4, 24)
        Me.TabPageBase.Name = "TabPageBase"
        Me.TabPageBase.Size = New System.Drawing.Size(616, 156)
        Me.TabPageBase.TabIndex = 0
        Me.TabPageBase.Text = "Base"
        '
        'TabControlBase
        '
        Me.TabControlBase.Controls.Add(Me.TabPageAttache)
        Me.TabControlBase.Controls.Add(Me.TabPageDetach)
        Me.TabControlBase.Controls.Add(Me.TabPageBackup)
        Me.TabControlBase.Controls.Add(Me.TabPageRestore)
        Me.TabControlBase.Location = New System.Drawing.Point(9, 20)
        Me.TabControlBase.Name = "TabControlBase"
        Me.TabControlBase.SelectedIndex = 0
        Me.TabControlBase.Size = New System.Drawing.Size(598, 125)
        Me.TabControlBase.TabIndex = 0
        '
        'TabPageAttache
        '
        Me.TabPageAttache.Controls.Add(Me.btnPathLDF)
        Me.TabPageAttache.Controls.Add(Me.btnPathMDF)
        Me.TabPageAttache.Controls.Add(Me.btnAttache)
        Me.TabPageAttache.Controls.Add(Me.Label6)
        Me.TabPageAttache.Controls.Add(Me.Label7)
        Me.TabPageAttache.Controls.Add(Me.Label8)
        Me.TabPageAttache.Controls.Add(Me.txtBaseName)
        Me.TabPageAttache.Controls.Add(Me.txtPathLDF)
        Me.TabPageAttache.Controls.Add(Me.txtPathMDF)
        Me.TabPageAttache.Location = New System.Drawing.Point(4, 24)
        Me.TabPageAttache.Name = "TabPageAttache"
        Me.TabPageAttache.Size = New System.Drawing.Size(590, 97)
        Me.TabPageAttache.TabIndex = 0
        Me.TabPageAttache.Text = "Attache"
        '
        'btnPathLDF
        '
        Me.btnPathLDF.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnPathLDF.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.btnPathLDF.Location = New System.Drawing.Point(552, 38)
        Me.btnPathLDF.Name = "btnPathLDF"
        Me.btnPathLDF.Size = New System.Drawing.Size(24, 20)
        Me.btnPathLDF.TabIndex = 17
        Me.btnPathLDF.Text = "..."
        '
        'btnPathMDF
        '
        Me.btnPathMDF.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnPathMDF.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.btnPathMDF.Location = New System.Drawing.Point(552, 7)
        Me.btnPathMDF.Name = "btnPathMDF"
        Me.btnPathMDF.Size = New System.Drawing.Size(24, 19)
        Me.btnPathMDF.TabIndex = 16
        Me.btnPathMDF.Text = "..."
        '
        'btnAttache
        '
        Me.btnAttache.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnAttache.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.btnAttache.Location = New System.Drawing.Point(480, 69)
        Me.btnAttache.Name = "btnAttache"
        Me.btnAttache.Size = New System.Drawing.Size(96, 20)
        Me.btnAttache.TabIndex = 15
        Me.btnAttache.Text = "Attache"
        '
        'Label6
        '
        Me.Label6.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label6.Location = New System.Drawing.Point(10, 69)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(76, 19)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "Base Name"
        '
        'Label7
        '
        Me.Label7.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label7.Location = New System.Drawing.Point(10, 38)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(76, 19)
        Me.Label7.TabIndex = 13
        Me.Label7.Text = "LDF-file"
        '
        'Label8
        '
        Me.Label8.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label8.Location = New System.Drawing.Point(10, 7)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(76, 19)
        Me.Label8.TabIndex = 12
        Me.Label8.Text = "MDF-file"
        '
        'txtBaseName
        '
        Me.txtBaseName.Location = New System.Drawing.Point(93, 69)
        Me.txtBaseName.Name = "txtBaseName"
        Me.txtBaseName.Size = New System.Drawing.Size(184, 21)
        Me.txtBaseName.TabIndex = 11
        Me.txtBaseName.Text = ""
        '
        'txtPathLDF
        '
        Me.txtPathLDF.Location = New System.Drawing.Point(93, 38)
        Me.txtPathLDF.Name = "txtPathLDF"
        Me.txtPathLDF.Size = New System.Drawing.Size(451, 21)
        Me.txtPathLDF.TabIndex = 10
        Me.txtPathLDF.Text = ""
        '
        'txtPathMDF
        '
        Me.txtPathMDF.Location = New System.Drawing.Point(93, 7)
        Me.txtPathMDF.Name = "txtPathMDF"
        Me.txtPathMDF.Size = New System.Drawing.Size(451, 21)
        Me.txtPathMDF.TabIndex = 9
        Me.txtPathMDF.Text = ""
        '
        'TabPageDetach
        '
        Me.TabPageDetach.Controls.Add(Me.btnKillConnections)
        Me.TabPageDetach.Controls.Add(Me.btnDetach)
        Me.TabPageDetach.Controls.Add(Me.btnCheckConnect)
        Me.TabPageDetach.Controls.Add(Me.cmbBaseNameDetach)
        Me.TabPageDetach.Controls.Add(Me.Label5)
        Me.TabPageDetach.Location = New System.Drawing.Point(4, 24)
        Me.TabPageDetach.Name = "TabPageDetach"
        Me.TabPageDetach.Size = New System.Drawing.Size(590, 97)
        Me.TabPageDetach.TabIndex = 1
        Me.TabPageDetach.Text = "Detach"
        '
        'btnKillConnections
        '
        Me.btnKillConnections.BackColor = System.Drawing.SystemColors.Control
        Me.btnKillConnections.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnKillConnections.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.btnKillConnections.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnKillConnections.Location = New System.Drawing.Point(330, 53)
        Me.btnKillConnections.Name = "btnKillConnections"
        Me.btnKillConnections.Size = New System.Drawing.Size(139, 19)
        Me.btnKillConnections.TabIndex = 16
        Me.btnKillConnections.Text = "Kill all connections"
        '
        'btnDetach
        '
        Me.btnDetach.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnDetach.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.btnDetach.Location = New System.Drawing.Point(485, 26)
        Me.btnDetach.Name = "btnDetach"
        Me.btnDetach.Size = New System.Drawing.Size(96, 20)
        Me.btnDetach.TabIndex = 13
        Me.btnDetach.Text = "Detach"
        '
        'btnCheckConnect
        '
        Me.btnCheckConnect.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCheckConnect.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.btnCheckConnect.Location = New System.Drawing.Point(330, 26)
        Me.btnCheckConnect.Name = "btnCheckConnect"
        Me.btnCheckConnect.Size = New System.Drawing.Size(139, 20)
        Me.btnCheckConnect.TabIndex = 12
        Me.btnCheckConnect.Text = "Check Connect"
        '
        'cmbBaseNameDetach
        '
        Me.cmbBaseNameDetach.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBaseNameDetach.Location = New System.Drawing.Point(113, 26)
        Me.cmbBaseNameDetach.Name = "cmbBaseNameDetach"
        Me.cmbBaseNameDetach.Size = New System.Drawing.Size(199, 23)
        Me.cmbBaseNameDetach.Sorted = True
        Me.cmbBaseNameDetach.TabIndex = 11
        '
        'Label5
        '
        Me.Label5.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label5.Location = New System.Drawing.Point(12, 26)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(88, 19)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Base Name"
        '
        'TabPageBackup
        '
        Me.TabPageBackup.Controls.Add(Me.btnPathBackup)
        Me.TabPageBackup.Controls.Add(Me.Label3)
        Me.TabPageBackup.Controls.Add(Me.txtPathBackup)
        Me.TabPageBackup.Controls.Add(Me.btnBackup)
        Me.TabPageBackup.Controls.Add(Me.cmbBaseNameBackup)
        Me.TabPageBackup.Controls.Add(Me.Label2)
        Me.TabPageBackup.Location = New System.Drawing.Point(4, 24)
        Me.TabPageBackup.Name = "TabPageBackup"
        Me.TabPageBackup.Size = New System.Drawing.Size(590, 97)
        Me.TabPageBackup.TabIndex = 2
        Me.TabPageBackup.Text = "Backup"
        '
        'btnPathBackup
        '
        Me.btnPathBackup.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnPathBackup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.btnPathBackup.Location = New System.Drawing.Point(554, 36)
        Me.btnPathBackup.Name = "btnPathBackup"
        Me.btnPathBackup.Size = New System.Drawing.Size(24, 20)
        Me.btnPathBackup.TabIndex = 19
        Me.btnPathBackup.Text = "..."
        '
        'Label3
        '
        Me.Label3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label3.Location = New System.Drawing.Point(10, 36)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(76, 19)
        Me.Label3.TabIndex = 18
        Me.Label3.Text = "Backup-file"
        '
        'txtPathBackup
        '
        Me.txtPathBackup.Location = New System.Drawing.Point(95, 36)
        Me.txtPathBackup.Name = "txtPathBackup"
        Me.txtPathBackup.Size = New System.Drawing.Size(451, 21)
        Me.txtPathBackup.TabIndex = 17
        Me.txtPathBackup.Text = ""
        '
        'btnBackup
        '
        Me.btnBackup.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnBackup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.btnBackup.Location = New System.Drawing.Point(484, 74)
        Me.btnBackup.Name = "btnBackup"
        Me.btnBackup.Size = New System.Drawing.Size(96, 20)
        Me.btnBackup.TabIndex = 16
        Me.btnBackup.Text = "Backup"
        '
        'cmbBaseNameBackup
        '
        Me.cmbBaseNameBackup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBaseNameBackup.Location = New System.Drawing.Point(95, 7)
        Me.cmbBaseNameBackup.Name = "cmbBaseNameBackup"
        Me.cmbBaseNameBackup.Size = New System.Drawing.Size(199, 23)
        Me.cmbBaseNameBackup.Sorted = True
        Me.cmbBaseNameBackup.TabIndex = 15
        '
        'Label2
        '
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label2.Location = New System.Drawing.Point(10, 7)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(76, 19)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "Base Name"
        '
        'TabPageRestore
        '
        Me.TabPageRestore.Controls.Add(Me.chReplace)
        Me.TabPageRestore.Controls.Add(Me.btnKillAllConnectionForRestore)
        Me.TabPageRestore.Controls.Add(Me.btnCheckConnectForRestore)
        Me.TabPageRestore.Controls.Add(Me.btnPathRestore)
        Me.TabPageRestore.Controls.Add(Me.Label1)
        Me.TabPageRestore.Controls.Add(Me.txtPathRestore)
        Me.TabPageRestore.Controls.Add(Me.btnRestore)
        Me.TabPageRestore.Controls.Add(Me.cmbBaseNameRestore)
        Me.TabPageRestore.Controls.Add(Me.Label4)
        Me.TabPageRestore.Location = New System.Drawing.Point(4, 24)
        Me.TabPageRestore.Name = "TabPageRestore"
        Me.TabPageRestore.Size = New System.Drawing.Size(590, 97)
        Me.TabPageRestore.TabIndex = 3
        Me.TabPageRestore.Text = "Restore"
        '
        'btnKillAllConnectionForRestore
        '
        Me.btnKillAllConnectionForRestore.BackColor = System.Drawing.SystemColors.Control
        Me.btnKillAllConnectionForRestore.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnKillAllConnectionForRestore.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.btnKillAllConnectionForRestore.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnKillAllConnectionForRestore.Location = New System.Drawing.Point(8, 74)
        Me.btnKillAllConnectionForRestore.Name = "btnKillAllConnectionForRestore"
        Me.btnKillAllConnectionForRestore.Size = New System.Drawing.Size(139, 20)
        Me.btnKillAllConnectionForRestore.TabIndex = 27
        Me.btnKillAllConnectionForRestore.Text = "Kill all connections"
        '
        'btnCheckConnectForRestore
        '
        Me.btnCheckConnectForRestore.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCheckConnectForRestore.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.btnCheckConnectForRestore.Location = New System.Drawing.Point(440, 7)
        Me.btnCheckConnectForRestore.Name = "btnCheckConnectForRestore"
        Me.btnCheckConnectForRestore.Size = New System.Drawing.Size(139, 19)
        Me.btnCheckConnectForRestore.TabIndex = 26
        Me.btnCheckConnectForRestore.Text = "Check Connect"
        '
        'btnPathRestore
        '
        Me.btnPathRestore.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnPathRestore.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.btnPathRestore.Location = New System.Drawing.Point(554, 36)
        Me.btnPathRestore.Name = "btnPathRestore"
        Me.btnPathRestore.Size = New System.Drawing.Size(24, 20)
        Me.btnPathRestore.TabIndex = 25
        Me.btnPathRestore.Text = "..."
        '
        'Label1
        '
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label1.Location = New System.Drawing.Point(10, 36)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(76, 19)
        Me.Label1.TabIndex = 24
        Me.Label1.Text = "Backup-file"
        '
        'txtPathRestore
        '
        Me.txtPathRestore.Location = New System.Drawing.Point(95, 36)
        Me.txtPathRestore.Name = "txtPathRestore"
        Me.txtPathRestore.Size = New System.Drawing.Size(451, 21)
        Me.txtPathRestore.TabIndex = 23
        Me.txtPathRestore.Text = ""
        '
        'btnRestore
        '
        Me.btnRestore.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnRestore.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.btnRestore.Location = New System.Drawing.Point(484, 74)
        Me.btnRestore.Name = "btnRestore"
        Me.btnRestore.Size = New System.Drawing.Size(96, 20)
        Me.btnRestore.TabIndex = 22
        Me.btnRestore.Text = "Restore"
        '
        'cmbBaseNameRestore
        '
        Me.cmbBaseNameRestore.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBaseNameRestore.Location = New System.Drawing.Point(95, 7)
        Me.cmbBaseNameRestore.Name = "cmbBaseNameRestore"
        Me.cmbBaseNameRestore.Size = New System.Drawing.Size(199, 23)
        Me.cmbBaseNameRestore.Sorted = True
        Me.cmbBaseNameRestore.TabIndex = 21
        '
        'Label4
        '
        Me.Label4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label4.Location = New System.Drawing.Point(10, 7)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(76, 19)
        Me.Label4.TabIndex = 20
        Me.Label4.Text = "Base Name"
        '
        'TabPageLogin
        '
        Me.TabPageLogin.Controls.Add(Me.TabControlLogin)
        Me.TabPageLogin.Location = New System.Drawing.Point(4, 24)
        Me.TabPageLogin.Name = "TabPageLogin"
        Me.TabPageLogin.Size = New System.Drawing.Size(616, 156)
        Me.TabPageLogin.TabIndex = 2
        Me.TabPageLogin.Text = "Login"
        '
        'TabControlLogin
        '
        Me.TabControlLogin.Controls.Add(Me.TabPageCreateLogin)
        Me.TabControlLogin.Controls.Add(Me.TabPageDeleteLogin)
        Me.TabControlLogin.Location = New System.Drawing.Point(9, 17)
        Me.TabControlLogin.Name = "TabControlLogin"
        Me.TabControlLogin.SelectedIndex = 0
        Me.TabControlLogin.Size = New System.Drawing.Size(598, 125)
        Me.TabControlLogin.TabIndex = 1
        '
        'TabPageCreateLogin
        '
        Me.TabPageCreateLogin.Controls.Add(Me.CheckedListBoxRole)
        Me.TabPageCreateLogin.Controls.Add(Me.cmbBaseNameLogin)
        Me.TabPageCreateLogin.Controls.Add(Me.txtPassword)
        Me.TabPageCreateLogin.Controls.Add(Me.Label11)
        Me.TabPageCreateLogin.Controls.Add(Me.Label10)
        Me.TabPageCreateLogin.Controls.Add(Me.Label9)
        Me.TabPageCreateLogin.Controls.Add(Me.txtLoginName)
        Me.TabPageCreateLogin.Controls.Add(Me.Label15)
        Me.TabPageCreateLogin.Controls.Add(Me.btnCreateLogin)
        Me.TabPageCreateLogin.Location = New System.Drawing.Point(4, 24)
        Me.TabPageCreateLogin.Name = "TabPageCreateLogin"
        Me.TabPageCreateLogin.Size = New System.Drawing.Size(590, 97)
        Me.TabPageCreateLogin.TabIndex = 3
        Me.TabPageCreateLogin.Text = "Create"
        Me.TabPageCreateLogin.Visible = False
        '
        'CheckedListBoxRole
        '
        Me.CheckedListBoxRole.Items.AddRange(New Object() {"sysadmin", "securityadmin", "serveradmin", "setupadmin", "processadmin", "diskadmin", "dbcreator", "bulkadmin"})
        Me.CheckedListBoxRole.Location = New System.Drawing.Point(384, 13)
        Me.CheckedListBoxRole.Name = "CheckedListBoxRole"
        Me.CheckedListBoxRole.Size = New System.Drawing.Size(192, 36)
        Me.CheckedListBoxRole.TabIndex = 35
        '
        'cmbBaseNameLogin
        '
        Me.cmbBaseNameLogin.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBaseNameLogin.Location = New System.Drawing.Point(96, 75)
        Me.cmbBaseNameLogin.Name = "cmbBaseNameLogin"
        Me.cmbBaseNameLogin.Size = New System.Drawing.Size(184, 23)
        Me.cmbBaseNameLogin.Sorted = True
        Me.cmbBaseNameLogin.TabIndex = 34
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(95, 41)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.Size = New System.Drawing.Size(184, 21)
        Me.txtPassword.TabIndex = 32
        Me.txtPassword.Text = ""
        '
        'Label11
        '
        Me.Label11.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label11.Location = New System.Drawing.Point(8, 75)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(76, 19)
        Me.Label11.TabIndex = 31
        Me.Label11.Text = "Base"
        '
        'Label10
        '
        Me.Label10.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label10.Location = New System.Drawing.Point(299, 13)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(76, 19)
        Me.Label10.TabIndex = 30
        Me.Label10.Text = "Role"
        '
        'Label9
        '
        Me.Label9.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label9.Location = New System.Drawing.Point(10, 13)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(76, 19)
        Me.Label9.TabIndex = 29
        Me.Label9.Text = "Login"
        '
        'txtLoginName
        '
        Me.txtLoginName.Location = New System.Drawing.Point(95, 13)
        Me.txtLoginName.Name = "txtLoginName"
        Me.txtLoginName.Size = New System.Drawing.Size(184, 21)
        Me.txtLoginName.TabIndex = 28
        Me.txtLoginName.Text = ""
        '
        'Label15
        '
        Me.Label15.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label15.Location = New System.Drawing.Point(10, 41)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(76, 19)
        Me.Label15.TabIndex = 24
        Me.Label15.Text = "Password"
        '
        'btnCreateLogin
        '
        Me.btnCreateLogin.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCreateLogin.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.btnCreateLogin.Location = New System.Drawing.Point(484, 74)
        Me.btnCreateLogin.Name = "btnCreateLogin"
        Me.btnCreateLogin.Size = New System.Drawing.Size(96, 20)
        Me.btnCreateLogin.TabIndex = 22
        Me.btnCreateLogin.Text = "Create"
        '
        'TabPageDeleteLogin
        '
        Me.TabPageDeleteLogin.Controls.Add(Me.btnDeleteLogin)
        Me.TabPageDeleteLogin.Controls.Add(Me.cmbLoginDelete)
        Me.TabPageDeleteLogin.Controls.Add(Me.Label12)
        Me.TabPageDeleteLogin.Location = New System.Drawing.Point(4, 24)
        Me.TabPageDeleteLogin.Name = "TabPageDeleteLogin"
        Me.TabPageDeleteLogin.Size = New System.Drawing.Size(590, 97)
        Me.TabPageDeleteLogin.TabIndex = 4
        Me.TabPageDeleteLogin.Text = "Delete"
        '
        'btnDeleteLogin
        '
        Me.btnDeleteLogin.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnDeleteLogin.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.btnDeleteLogin.Location = New System.Drawing.Point(480, 72)
        Me.btnDeleteLogin.Name = "btnDeleteLogin"
        Me.btnDeleteLogin.Size = New System.Drawing.Size(96, 20)
        Me.btnDeleteLogin.TabIndex = 36
        Me.btnDeleteLogin.Text = "Delete"
        '
        'cmbLoginDelete
        '
        Me.cmbLoginDelete.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLoginDelete.Location = New System.Drawing.Point(99, 13)
        Me.cmbLoginDelete.Name = "cmbLoginDelete"
        Me.cmbLoginDelete.Size = New System.Drawing.Size(199, 21)
        Me.cmbLoginDelete.Sorted = True
        Me.cmbLoginDelete.TabIndex = 35
        '
        'Label12
        '
        Me.Label12.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label12.Location = New System.Drawing.Point(11, 13)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(76, 19)
        Me.Label12.TabIndex = 34
        Me.Label12.Text = "Login"
        '
        'TabPageSQL
        '
        Me.TabPageSQL.Controls.Add(Me.btnExecSQL)
        Me.TabPageSQL.Controls.Add(Me.txtSQL)
        Me.TabPageSQL.Controls.Add(Me.btnPathSQL)
        Me.TabPageSQL.Controls.Add(Me.Label13)
        Me.TabPageSQL.Controls.Add(Me.txtPathSQL)
        Me.TabPageSQL.Controls.Add(Me.btnLoadSQL)
        Me.TabPageSQL.Location = New System.Drawing.Point(4, 24)
        Me.TabPageSQL.Name = "TabPageSQL"
        Me.TabPageSQL.Size = New System.Drawing.Size(616, 156)
        Me.TabPageSQL.TabIndex = 3
        Me.TabPageSQL.Text = "SQL"
        '
        'btnExecSQL
        '
        Me.btnExecSQL.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnExecSQL.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.btnExecSQL.Location = New System.Drawing.Point(505, 132)
        Me.btnExecSQL.Name = "btnExecSQL"
        Me.btnExecSQL.Size = New System.Drawing.Size(96, 20)
        Me.btnExecSQL.TabIndex = 25
        Me.btnExecSQL.Text = "Exec SQL"
        '
        'txtSQL
        '
        Me.txtSQL.Location = New System.Drawing.Point(16, 8)
        Me.txtSQL.Multiline = True
        Me.txtSQL.Name = "txtSQL"
        Me.txtSQL.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtSQL.Size = New System.Drawing.Size(584, 96)
        Me.txtSQL.TabIndex = 24
        Me.txtSQL.Text = ""
        '
        'btnPathSQL
        '
        Me.btnPathSQL.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnPathSQL.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.btnPathSQL.Location = New System.Drawing.Point(567, 109)
        Me.btnPathSQL.Name = "btnPathSQL"
        Me.btnPathSQL.Size = New System.Drawing.Size(24, 20)
        Me.btnPathSQL.TabIndex = 23
        Me.btnPathSQL.Text = "..."
        '
        'Label13
        '
        Me.Label13.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label13.Location = New System.Drawing.Point(23, 109)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(76, 19)
        Me.Label13.TabIndex = 22
        Me.Label13.Text = "SQL-file"
        '
        'txtPathSQL
        '
        Me.txtPathSQL.Location = New System.Drawing.Point(108, 109)
        Me.txtPathSQL.Name = "txtPathSQL"
        Me.txtPathSQL.Size = New System.Drawing.Size(451, 21)
        Me.txtPathSQL.TabIndex = 21
        Me.txtPathSQL.Text = ""
        '
        'btnLoadSQL
        '
        Me.btnLoadSQL.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnLoadSQL.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.btnLoadSQL.Location = New System.Drawing.Point(385, 132)
        Me.btnLoadSQL.Name = "btnLoadSQL"
        Me.btnLoadSQL.Size = New System.Drawing.Size(96, 20)
        Me.btnLoadSQL.TabIndex = 20
        Me.btnLoadSQL.Text = "Load"
        '
        'btnExit
        '
        Me.btnExit.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.btnExit.Location = New System.Drawing.Point(536, 267)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(96, 20)
        Me.btnExit.TabIndex = 1
        Me.btnExit.Text = "Exit"
        '
        'txtTitle
        '
        Me.txtTitle.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.txtTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtTitle.Location = New System.Drawing.Point(14, 7)
        Me.txtTitle.Name = "txtTitle"
        Me.txtTitle.Size = New System.Drawing.Size(618, 19)
        Me.txtTitle.TabIndex = 2
        Me.txtTitle.Text = "Administrator Microsoft SQL Server 2000 Desktop Engine "
        Me.txtTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblServerName
        '
        Me.lblServerName.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblServerName.Location = New System.Drawing.Point(16, 40)
        Me.lblServerName.Name = "lblServerName"
        Me.lblServerName.Size = New System.Drawing.Size(616, 24)
        Me.lblServerName.TabIndex = 3
        Me.lblServerName.Text = "Server Name"
        Me.lblServerName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chReplace
        '
        Me.chReplace.Location = New System.Drawing.Point(325, 7)
        Me.chReplace.Name = "chReplace"
        Me.chReplace.Size = New System.Drawing.Size(76, 19)
        Me.chReplace.TabIndex = 28
        Me.chReplace.Text = "Replace"
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.ClientSize = New System.Drawing.Size(640, 292)
        Me.Controls.Add(Me.lblServerName)
        Me.Controls.Add(Me.txtTitle)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.TabControlMain)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Administrator MSDE"
        Me.TabControlMain.ResumeLayout(False)
        Me.TabPageBase.ResumeLayout(False)
        Me.TabControlBase.ResumeLayout(False)
        Me.TabPageAttache.ResumeLayout(False)
        Me.TabPageDetach.ResumeLayout(False)
        Me.TabPageBackup.ResumeLayout(False)
        Me.TabPageRestore.ResumeLayout(False)
        Me.TabPageLogin.ResumeLayout(False)
        Me.TabControlLogin.ResumeLayout(False)
        Me.TabPageCreateLogin.ResumeLayout(False)
        Me.TabPageDeleteLogin.ResumeLayout(False)
        Me.TabPageSQL.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
