<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSysConfig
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.CmbTimeZone = New System.Windows.Forms.ComboBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.chkPasv = New System.Windows.Forms.CheckBox
        Me.txtFtpPwd = New System.Windows.Forms.TextBox
        Me.txtFtpAcount = New System.Windows.Forms.TextBox
        Me.txtDefaultPath = New System.Windows.Forms.TextBox
        Me.txtFtpAddr = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.txtUserName = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.btnClose = New System.Windows.Forms.Button
        Me.btnSave = New System.Windows.Forms.Button
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.txtExtension = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CmbTimeZone)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.chkPasv)
        Me.GroupBox1.Controls.Add(Me.txtFtpPwd)
        Me.GroupBox1.Controls.Add(Me.txtFtpAcount)
        Me.GroupBox1.Controls.Add(Me.txtDefaultPath)
        Me.GroupBox1.Controls.Add(Me.txtFtpAddr)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 7)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(396, 208)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "接続先"
        '
        'CmbTimeZone
        '
        Me.CmbTimeZone.FormattingEnabled = True
        Me.CmbTimeZone.Items.AddRange(New Object() {"GMT-12:00", "GMT-11:00", "GMT-10:00", "GMT-09:00", "GMT-08:00", "GMT-07:00", "GMT-06:00", "GMT-05:00", "GMT-04:00", "GMT-03:00", "GMT-02:00", "GMT-01:00", "GMT", "GMT+01:00", "GMT+02:00", "GMT+03:00", "GMT+04:00", "GMT+05:00", "GMT+06:00", "GMT+07:00", "GMT+08:00", "GMT+09:00", "GMT+10:00", "GMT+11:00", "GMT+12:00"})
        Me.CmbTimeZone.Location = New System.Drawing.Point(81, 131)
        Me.CmbTimeZone.Name = "CmbTimeZone"
        Me.CmbTimeZone.Size = New System.Drawing.Size(121, 20)
        Me.CmbTimeZone.TabIndex = 5
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(19, 135)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(61, 12)
        Me.Label7.TabIndex = 6
        Me.Label7.Text = "タイムゾーン"
        '
        'chkPasv
        '
        Me.chkPasv.AutoSize = True
        Me.chkPasv.BackColor = System.Drawing.SystemColors.Control
        Me.chkPasv.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkPasv.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPasv.Location = New System.Drawing.Point(15, 110)
        Me.chkPasv.Name = "chkPasv"
        Me.chkPasv.Size = New System.Drawing.Size(81, 16)
        Me.chkPasv.TabIndex = 4
        Me.chkPasv.Text = "パッシブFTP"
        Me.chkPasv.UseVisualStyleBackColor = False
        '
        'txtFtpPwd
        '
        Me.txtFtpPwd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtFtpPwd.Location = New System.Drawing.Point(80, 83)
        Me.txtFtpPwd.MaxLength = 50
        Me.txtFtpPwd.Name = "txtFtpPwd"
        Me.txtFtpPwd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtFtpPwd.Size = New System.Drawing.Size(218, 19)
        Me.txtFtpPwd.TabIndex = 3
        '
        'txtFtpAcount
        '
        Me.txtFtpAcount.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtFtpAcount.Location = New System.Drawing.Point(80, 59)
        Me.txtFtpAcount.MaxLength = 50
        Me.txtFtpAcount.Name = "txtFtpAcount"
        Me.txtFtpAcount.Size = New System.Drawing.Size(218, 19)
        Me.txtFtpAcount.TabIndex = 2
        '
        'txtDefaultPath
        '
        Me.txtDefaultPath.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtDefaultPath.Location = New System.Drawing.Point(21, 179)
        Me.txtDefaultPath.MaxLength = 255
        Me.txtDefaultPath.Name = "txtDefaultPath"
        Me.txtDefaultPath.Size = New System.Drawing.Size(360, 19)
        Me.txtDefaultPath.TabIndex = 6
        '
        'txtFtpAddr
        '
        Me.txtFtpAddr.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtFtpAddr.Location = New System.Drawing.Point(21, 37)
        Me.txtFtpAddr.MaxLength = 1024
        Me.txtFtpAddr.Name = "txtFtpAddr"
        Me.txtFtpAddr.Size = New System.Drawing.Size(360, 19)
        Me.txtFtpAddr.TabIndex = 1
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(17, 160)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(83, 12)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "初期フォルダパス"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(17, 88)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(52, 12)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "パスワード"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(17, 62)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(49, 12)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "アカウント"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(17, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(102, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "FTPサーバーアドレス"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txtUserName)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(12, 221)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(396, 47)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "ユーザー情報"
        '
        'txtUserName
        '
        Me.txtUserName.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.txtUserName.Location = New System.Drawing.Point(80, 18)
        Me.txtUserName.MaxLength = 25
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.Size = New System.Drawing.Size(218, 19)
        Me.txtUserName.TabIndex = 7
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(17, 21)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(57, 12)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "ユーザー名"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(351, 333)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(57, 28)
        Me.btnClose.TabIndex = 10
        Me.btnClose.Text = "閉じる"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(12, 333)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(119, 28)
        Me.btnSave.TabIndex = 9
        Me.btnSave.Text = "保存 （接続テスト）"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.txtExtension)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Location = New System.Drawing.Point(14, 276)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(393, 45)
        Me.GroupBox3.TabIndex = 9
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "要注意拡張子"
        '
        'txtExtension
        '
        Me.txtExtension.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.txtExtension.Location = New System.Drawing.Point(78, 16)
        Me.txtExtension.MaxLength = 500
        Me.txtExtension.Name = "txtExtension"
        Me.txtExtension.Size = New System.Drawing.Size(301, 19)
        Me.txtExtension.TabIndex = 8
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(15, 19)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(41, 12)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "拡張子"
        '
        'frmSysConfig
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(420, 375)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "frmSysConfig"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "システム設定"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents txtFtpPwd As System.Windows.Forms.TextBox
    Friend WithEvents txtFtpAcount As System.Windows.Forms.TextBox
    Friend WithEvents txtDefaultPath As System.Windows.Forms.TextBox
    Friend WithEvents txtFtpAddr As System.Windows.Forms.TextBox
    Friend WithEvents txtUserName As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents chkPasv As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents txtExtension As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents CmbTimeZone As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
End Class
