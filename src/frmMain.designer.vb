<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lbRegistryKey = New System.Windows.Forms.Label()
        Me.lbSQLServer = New System.Windows.Forms.Label()
        Me.lbSQLServerPort = New System.Windows.Forms.Label()
        Me.lbDBName = New System.Windows.Forms.Label()
        Me.lbUserName = New System.Windows.Forms.Label()
        Me.lbPassword = New System.Windows.Forms.Label()
        Me.tbRegstryKey = New System.Windows.Forms.TextBox()
        Me.tbServerName = New System.Windows.Forms.TextBox()
        Me.tbPort = New System.Windows.Forms.TextBox()
        Me.tbDBName = New System.Windows.Forms.TextBox()
        Me.tbUserName = New System.Windows.Forms.TextBox()
        Me.tbPassword = New System.Windows.Forms.TextBox()
        Me.btClose = New System.Windows.Forms.Button()
        Me.btConnectionTest = New System.Windows.Forms.Button()
        Me.btProceed = New System.Windows.Forms.Button()
        Me.lbRegistry = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lbRegistryKey
        '
        Me.lbRegistryKey.AutoSize = True
        Me.lbRegistryKey.Location = New System.Drawing.Point(28, 20)
        Me.lbRegistryKey.Name = "lbRegistryKey"
        Me.lbRegistryKey.Size = New System.Drawing.Size(71, 12)
        Me.lbRegistryKey.TabIndex = 0
        Me.lbRegistryKey.Text = "Registry Key"
        '
        'lbSQLServer
        '
        Me.lbSQLServer.AutoSize = True
        Me.lbSQLServer.Location = New System.Drawing.Point(28, 79)
        Me.lbSQLServer.Name = "lbSQLServer"
        Me.lbSQLServer.Size = New System.Drawing.Size(63, 12)
        Me.lbSQLServer.TabIndex = 1
        Me.lbSQLServer.Text = "SQL Server"
        '
        'lbSQLServerPort
        '
        Me.lbSQLServerPort.AutoSize = True
        Me.lbSQLServerPort.Location = New System.Drawing.Point(28, 121)
        Me.lbSQLServerPort.Name = "lbSQLServerPort"
        Me.lbSQLServerPort.Size = New System.Drawing.Size(88, 12)
        Me.lbSQLServerPort.TabIndex = 2
        Me.lbSQLServerPort.Text = "SQL Server Port"
        '
        'lbDBName
        '
        Me.lbDBName.AutoSize = True
        Me.lbDBName.Location = New System.Drawing.Point(28, 166)
        Me.lbDBName.Name = "lbDBName"
        Me.lbDBName.Size = New System.Drawing.Size(116, 12)
        Me.lbDBName.TabIndex = 3
        Me.lbDBName.Text = "SQL Server DB Name"
        '
        'lbUserName
        '
        Me.lbUserName.AutoSize = True
        Me.lbUserName.Location = New System.Drawing.Point(28, 205)
        Me.lbUserName.Name = "lbUserName"
        Me.lbUserName.Size = New System.Drawing.Size(124, 12)
        Me.lbUserName.TabIndex = 4
        Me.lbUserName.Text = "SQL Server User Name"
        '
        'lbPassword
        '
        Me.lbPassword.AutoSize = True
        Me.lbPassword.Location = New System.Drawing.Point(28, 240)
        Me.lbPassword.Name = "lbPassword"
        Me.lbPassword.Size = New System.Drawing.Size(116, 12)
        Me.lbPassword.TabIndex = 5
        Me.lbPassword.Text = "SQL Server Password"
        '
        'tbRegstryKey
        '
        Me.tbRegstryKey.Location = New System.Drawing.Point(150, 17)
        Me.tbRegstryKey.Name = "tbRegstryKey"
        Me.tbRegstryKey.Size = New System.Drawing.Size(186, 19)
        Me.tbRegstryKey.TabIndex = 6
        '
        'tbServerName
        '
        Me.tbServerName.Location = New System.Drawing.Point(150, 76)
        Me.tbServerName.Name = "tbServerName"
        Me.tbServerName.Size = New System.Drawing.Size(186, 19)
        Me.tbServerName.TabIndex = 7
        '
        'tbPort
        '
        Me.tbPort.Location = New System.Drawing.Point(150, 118)
        Me.tbPort.Name = "tbPort"
        Me.tbPort.Size = New System.Drawing.Size(186, 19)
        Me.tbPort.TabIndex = 8
        '
        'tbDBName
        '
        Me.tbDBName.Location = New System.Drawing.Point(150, 159)
        Me.tbDBName.Name = "tbDBName"
        Me.tbDBName.Size = New System.Drawing.Size(186, 19)
        Me.tbDBName.TabIndex = 9
        '
        'tbUserName
        '
        Me.tbUserName.Location = New System.Drawing.Point(150, 202)
        Me.tbUserName.Name = "tbUserName"
        Me.tbUserName.Size = New System.Drawing.Size(186, 19)
        Me.tbUserName.TabIndex = 10
        '
        'tbPassword
        '
        Me.tbPassword.Location = New System.Drawing.Point(150, 237)
        Me.tbPassword.Name = "tbPassword"
        Me.tbPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.tbPassword.Size = New System.Drawing.Size(186, 19)
        Me.tbPassword.TabIndex = 11
        '
        'btClose
        '
        Me.btClose.Location = New System.Drawing.Point(12, 282)
        Me.btClose.Name = "btClose"
        Me.btClose.Size = New System.Drawing.Size(75, 23)
        Me.btClose.TabIndex = 12
        Me.btClose.Text = "Close"
        Me.btClose.UseVisualStyleBackColor = True
        '
        'btConnectionTest
        '
        Me.btConnectionTest.Location = New System.Drawing.Point(111, 282)
        Me.btConnectionTest.Name = "btConnectionTest"
        Me.btConnectionTest.Size = New System.Drawing.Size(147, 23)
        Me.btConnectionTest.TabIndex = 13
        Me.btConnectionTest.Text = "Run Connection Test"
        Me.btConnectionTest.UseVisualStyleBackColor = True
        '
        'btProceed
        '
        Me.btProceed.Location = New System.Drawing.Point(281, 282)
        Me.btProceed.Name = "btProceed"
        Me.btProceed.Size = New System.Drawing.Size(75, 23)
        Me.btProceed.TabIndex = 14
        Me.btProceed.Text = "Proceed ..."
        Me.btProceed.UseVisualStyleBackColor = True
        '
        'lbRegistry
        '
        Me.lbRegistry.AutoSize = True
        Me.lbRegistry.Location = New System.Drawing.Point(28, 51)
        Me.lbRegistry.Name = "lbRegistry"
        Me.lbRegistry.Size = New System.Drawing.Size(269, 12)
        Me.lbRegistry.TabIndex = 15
        Me.lbRegistry.Text = "(HKEY_LOCAL_MACHINE\" + DBInfo.PrefixRegKey.TrimEnd("\"c) + ")"
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(381, 317)
        Me.Controls.Add(Me.lbRegistry)
        Me.Controls.Add(Me.btProceed)
        Me.Controls.Add(Me.btConnectionTest)
        Me.Controls.Add(Me.btClose)
        Me.Controls.Add(Me.tbPassword)
        Me.Controls.Add(Me.tbUserName)
        Me.Controls.Add(Me.tbDBName)
        Me.Controls.Add(Me.tbPort)
        Me.Controls.Add(Me.tbServerName)
        Me.Controls.Add(Me.tbRegstryKey)
        Me.Controls.Add(Me.lbPassword)
        Me.Controls.Add(Me.lbUserName)
        Me.Controls.Add(Me.lbDBName)
        Me.Controls.Add(Me.lbSQLServerPort)
        Me.Controls.Add(Me.lbSQLServer)
        Me.Controls.Add(Me.lbRegistryKey)
        Me.Name = "frmMain"
        Me.Text = "DBConfigManager"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbRegistryKey As System.Windows.Forms.Label
    Friend WithEvents lbSQLServer As System.Windows.Forms.Label
    Friend WithEvents lbSQLServerPort As System.Windows.Forms.Label
    Friend WithEvents lbDBName As System.Windows.Forms.Label
    Friend WithEvents lbUserName As System.Windows.Forms.Label
    Friend WithEvents lbPassword As System.Windows.Forms.Label
    Friend WithEvents tbRegstryKey As System.Windows.Forms.TextBox
    Friend WithEvents tbServerName As System.Windows.Forms.TextBox
    Friend WithEvents tbPort As System.Windows.Forms.TextBox
    Friend WithEvents tbDBName As System.Windows.Forms.TextBox
    Friend WithEvents tbUserName As System.Windows.Forms.TextBox
    Friend WithEvents tbPassword As System.Windows.Forms.TextBox
    Friend WithEvents btClose As System.Windows.Forms.Button
    Friend WithEvents btConnectionTest As System.Windows.Forms.Button
    Friend WithEvents btProceed As System.Windows.Forms.Button
    Friend WithEvents lbRegistry As System.Windows.Forms.Label

End Class
