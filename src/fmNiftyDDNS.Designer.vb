<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fmNiftyDDNS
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fmNiftyDDNS))
        Me.BtCheck = New System.Windows.Forms.Button()
        Me.BtUpdate = New System.Windows.Forms.Button()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.LbCheckTime = New System.Windows.Forms.Label()
        Me.LbUpTime = New System.Windows.Forms.Label()
        Me.LbIp = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.BtCancel = New System.Windows.Forms.Button()
        Me.TbUser = New System.Windows.Forms.TextBox()
        Me.TbPw = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CbNiftyPw = New System.Windows.Forms.CheckBox()
        Me.LbPw = New System.Windows.Forms.Label()
        Me.LbId = New System.Windows.Forms.Label()
        Me.BtOk = New System.Windows.Forms.Button()
        Me.CbMail = New System.Windows.Forms.CheckBox()
        Me.TbHost = New System.Windows.Forms.TextBox()
        Me.TbMailUser = New System.Windows.Forms.TextBox()
        Me.TbMailPW = New System.Windows.Forms.TextBox()
        Me.TbMailPort = New System.Windows.Forms.TextBox()
        Me.CbSSL = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.BtSend = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CbMailPw = New System.Windows.Forms.CheckBox()
        Me.TbToAddress = New System.Windows.Forms.TextBox()
        Me.TbFromAddress = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.LbVer = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.LbDynDNSv4 = New System.Windows.Forms.Label()
        Me.LbNiftyV4V6 = New System.Windows.Forms.Label()
        Me.LbUpIp = New System.Windows.Forms.Label()
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.LbUpMailRes = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'BtCheck
        '
        Me.BtCheck.Location = New System.Drawing.Point(55, 53)
        Me.BtCheck.Name = "BtCheck"
        Me.BtCheck.Size = New System.Drawing.Size(75, 23)
        Me.BtCheck.TabIndex = 0
        Me.BtCheck.Text = "IP確認"
        Me.BtCheck.UseVisualStyleBackColor = True
        '
        'BtUpdate
        '
        Me.BtUpdate.Location = New System.Drawing.Point(55, 140)
        Me.BtUpdate.Name = "BtUpdate"
        Me.BtUpdate.Size = New System.Drawing.Size(75, 23)
        Me.BtUpdate.TabIndex = 1
        Me.BtUpdate.Text = "IP更新"
        Me.BtUpdate.UseVisualStyleBackColor = True
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Items.AddRange(New Object() {"5", "10", "30", "60", "120", "180", "360", "720", "1440"})
        Me.ComboBox1.Location = New System.Drawing.Point(105, 27)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(49, 20)
        Me.ComboBox1.TabIndex = 6
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(153, 30)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(17, 12)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "分"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(28, 30)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(63, 12)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "IP確認間隔"
        '
        'LbCheckTime
        '
        Me.LbCheckTime.AutoSize = True
        Me.LbCheckTime.Location = New System.Drawing.Point(162, 58)
        Me.LbCheckTime.Name = "LbCheckTime"
        Me.LbCheckTime.Size = New System.Drawing.Size(53, 12)
        Me.LbCheckTime.TabIndex = 9
        Me.LbCheckTime.Text = "確認時刻"
        '
        'LbUpTime
        '
        Me.LbUpTime.AutoSize = True
        Me.LbUpTime.Location = New System.Drawing.Point(162, 145)
        Me.LbUpTime.Name = "LbUpTime"
        Me.LbUpTime.Size = New System.Drawing.Size(53, 12)
        Me.LbUpTime.TabIndex = 10
        Me.LbUpTime.Text = "登録時刻"
        '
        'LbIp
        '
        Me.LbIp.AutoSize = True
        Me.LbIp.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LbIp.Location = New System.Drawing.Point(66, 15)
        Me.LbIp.Name = "LbIp"
        Me.LbIp.Size = New System.Drawing.Size(89, 19)
        Me.LbIp.TabIndex = 11
        Me.LbIp.Text = "IPアドレス"
        '
        'Timer1
        '
        '
        'BtCancel
        '
        Me.BtCancel.Location = New System.Drawing.Point(146, 304)
        Me.BtCancel.Name = "BtCancel"
        Me.BtCancel.Size = New System.Drawing.Size(75, 23)
        Me.BtCancel.TabIndex = 12
        Me.BtCancel.Text = "キャンセル"
        Me.BtCancel.UseVisualStyleBackColor = True
        '
        'TbUser
        '
        Me.TbUser.Location = New System.Drawing.Point(105, 67)
        Me.TbUser.Name = "TbUser"
        Me.TbUser.Size = New System.Drawing.Size(100, 19)
        Me.TbUser.TabIndex = 13
        '
        'TbPw
        '
        Me.TbPw.Location = New System.Drawing.Point(105, 106)
        Me.TbPw.Name = "TbPw"
        Me.TbPw.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TbPw.Size = New System.Drawing.Size(100, 19)
        Me.TbPw.TabIndex = 14
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CbNiftyPw)
        Me.GroupBox1.Controls.Add(Me.LbPw)
        Me.GroupBox1.Controls.Add(Me.LbId)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.TbPw)
        Me.GroupBox1.Controls.Add(Me.ComboBox1)
        Me.GroupBox1.Controls.Add(Me.TbUser)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 42)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(234, 180)
        Me.GroupBox1.TabIndex = 15
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Nifty"
        '
        'CbNiftyPw
        '
        Me.CbNiftyPw.AutoSize = True
        Me.CbNiftyPw.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CbNiftyPw.Location = New System.Drawing.Point(157, 131)
        Me.CbNiftyPw.Name = "CbNiftyPw"
        Me.CbNiftyPw.Size = New System.Drawing.Size(48, 16)
        Me.CbNiftyPw.TabIndex = 34
        Me.CbNiftyPw.Text = "表示"
        Me.CbNiftyPw.UseVisualStyleBackColor = True
        '
        'LbPw
        '
        Me.LbPw.AutoSize = True
        Me.LbPw.Location = New System.Drawing.Point(39, 106)
        Me.LbPw.Name = "LbPw"
        Me.LbPw.Size = New System.Drawing.Size(52, 12)
        Me.LbPw.TabIndex = 16
        Me.LbPw.Text = "パスワード"
        '
        'LbId
        '
        Me.LbId.AutoSize = True
        Me.LbId.Location = New System.Drawing.Point(75, 67)
        Me.LbId.Name = "LbId"
        Me.LbId.Size = New System.Drawing.Size(16, 12)
        Me.LbId.TabIndex = 15
        Me.LbId.Text = "ID"
        '
        'BtOk
        '
        Me.BtOk.Location = New System.Drawing.Point(287, 304)
        Me.BtOk.Name = "BtOk"
        Me.BtOk.Size = New System.Drawing.Size(75, 23)
        Me.BtOk.TabIndex = 17
        Me.BtOk.Text = "保存"
        Me.BtOk.UseVisualStyleBackColor = True
        '
        'CbMail
        '
        Me.CbMail.AutoSize = True
        Me.CbMail.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CbMail.Location = New System.Drawing.Point(33, 207)
        Me.CbMail.Name = "CbMail"
        Me.CbMail.Size = New System.Drawing.Size(86, 16)
        Me.CbMail.TabIndex = 18
        Me.CbMail.Text = "メールを送る "
        Me.CbMail.UseVisualStyleBackColor = True
        '
        'TbHost
        '
        Me.TbHost.Location = New System.Drawing.Point(105, 18)
        Me.TbHost.Name = "TbHost"
        Me.TbHost.Size = New System.Drawing.Size(145, 19)
        Me.TbHost.TabIndex = 19
        '
        'TbMailUser
        '
        Me.TbMailUser.Location = New System.Drawing.Point(105, 43)
        Me.TbMailUser.Name = "TbMailUser"
        Me.TbMailUser.Size = New System.Drawing.Size(145, 19)
        Me.TbMailUser.TabIndex = 20
        '
        'TbMailPW
        '
        Me.TbMailPW.Location = New System.Drawing.Point(105, 68)
        Me.TbMailPW.Name = "TbMailPW"
        Me.TbMailPW.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TbMailPW.Size = New System.Drawing.Size(145, 19)
        Me.TbMailPW.TabIndex = 21
        '
        'TbMailPort
        '
        Me.TbMailPort.Location = New System.Drawing.Point(105, 110)
        Me.TbMailPort.Name = "TbMailPort"
        Me.TbMailPort.Size = New System.Drawing.Size(42, 19)
        Me.TbMailPort.TabIndex = 22
        '
        'CbSSL
        '
        Me.CbSSL.AutoSize = True
        Me.CbSSL.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CbSSL.Location = New System.Drawing.Point(59, 132)
        Me.CbSSL.Name = "CbSSL"
        Me.CbSSL.Size = New System.Drawing.Size(60, 16)
        Me.CbSSL.TabIndex = 23
        Me.CbSSL.Text = "TLS　　"
        Me.CbSSL.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(56, 18)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(35, 12)
        Me.Label3.TabIndex = 24
        Me.Label3.Text = "HOST"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(56, 45)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(35, 12)
        Me.Label4.TabIndex = 25
        Me.Label4.Text = "USER"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(39, 71)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(52, 12)
        Me.Label5.TabIndex = 26
        Me.Label5.Text = "パスワード"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(34, 113)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(57, 12)
        Me.Label6.TabIndex = 27
        Me.Label6.Text = "ポート番号"
        '
        'BtSend
        '
        Me.BtSend.Location = New System.Drawing.Point(142, 211)
        Me.BtSend.Name = "BtSend"
        Me.BtSend.Size = New System.Drawing.Size(63, 23)
        Me.BtSend.TabIndex = 28
        Me.BtSend.Text = "送信テスト"
        Me.BtSend.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CbMailPw)
        Me.GroupBox2.Controls.Add(Me.TbToAddress)
        Me.GroupBox2.Controls.Add(Me.TbFromAddress)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.BtSend)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.CbMail)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.TbHost)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.TbMailUser)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.TbMailPW)
        Me.GroupBox2.Controls.Add(Me.CbSSL)
        Me.GroupBox2.Controls.Add(Me.TbMailPort)
        Me.GroupBox2.Location = New System.Drawing.Point(260, 42)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(256, 256)
        Me.GroupBox2.TabIndex = 16
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "メール"
        '
        'CbMailPw
        '
        Me.CbMailPw.AutoSize = True
        Me.CbMailPw.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CbMailPw.Location = New System.Drawing.Point(202, 93)
        Me.CbMailPw.Name = "CbMailPw"
        Me.CbMailPw.Size = New System.Drawing.Size(48, 16)
        Me.CbMailPw.TabIndex = 33
        Me.CbMailPw.Text = "表示"
        Me.CbMailPw.UseVisualStyleBackColor = True
        '
        'TbToAddress
        '
        Me.TbToAddress.Location = New System.Drawing.Point(105, 180)
        Me.TbToAddress.Name = "TbToAddress"
        Me.TbToAddress.Size = New System.Drawing.Size(145, 19)
        Me.TbToAddress.TabIndex = 32
        '
        'TbFromAddress
        '
        Me.TbFromAddress.Location = New System.Drawing.Point(105, 154)
        Me.TbFromAddress.Name = "TbFromAddress"
        Me.TbFromAddress.Size = New System.Drawing.Size(145, 19)
        Me.TbFromAddress.TabIndex = 31
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(14, 183)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(77, 12)
        Me.Label9.TabIndex = 30
        Me.Label9.Text = "送信先アドレス"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(14, 157)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(77, 12)
        Me.Label8.TabIndex = 29
        Me.Label8.Text = "送信元アドレス"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.LbVer)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.BtOk)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Controls.Add(Me.GroupBox2)
        Me.Panel1.Controls.Add(Me.BtCancel)
        Me.Panel1.Location = New System.Drawing.Point(12, 241)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(525, 341)
        Me.Panel1.TabIndex = 17
        '
        'LbVer
        '
        Me.LbVer.AutoSize = True
        Me.LbVer.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LbVer.Location = New System.Drawing.Point(400, 7)
        Me.LbVer.Name = "LbVer"
        Me.LbVer.Size = New System.Drawing.Size(56, 15)
        Me.LbVer.TabIndex = 19
        Me.LbVer.Text = "Label10"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(21, 10)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(29, 12)
        Me.Label7.TabIndex = 18
        Me.Label7.Text = "設定"
        '
        'LbDynDNSv4
        '
        Me.LbDynDNSv4.AutoSize = True
        Me.LbDynDNSv4.Location = New System.Drawing.Point(162, 107)
        Me.LbDynDNSv4.Name = "LbDynDNSv4"
        Me.LbDynDNSv4.Size = New System.Drawing.Size(19, 12)
        Me.LbDynDNSv4.TabIndex = 19
        Me.LbDynDNSv4.Text = "V4"
        '
        'LbNiftyV4V6
        '
        Me.LbNiftyV4V6.AutoSize = True
        Me.LbNiftyV4V6.Location = New System.Drawing.Point(163, 82)
        Me.LbNiftyV4V6.Name = "LbNiftyV4V6"
        Me.LbNiftyV4V6.Size = New System.Drawing.Size(33, 12)
        Me.LbNiftyV4V6.TabIndex = 20
        Me.LbNiftyV4V6.Text = "V4V6"
        '
        'LbUpIp
        '
        Me.LbUpIp.AutoSize = True
        Me.LbUpIp.Location = New System.Drawing.Point(163, 172)
        Me.LbUpIp.Name = "LbUpIp"
        Me.LbUpIp.Size = New System.Drawing.Size(28, 12)
        Me.LbUpIp.TabIndex = 21
        Me.LbUpIp.Text = "UpIp"
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.Icon = CType(resources.GetObject("NotifyIcon1.Icon"), System.Drawing.Icon)
        Me.NotifyIcon1.Text = "NiftyDDNS"
        Me.NotifyIcon1.Visible = True
        '
        'LbUpMailRes
        '
        Me.LbUpMailRes.AutoSize = True
        Me.LbUpMailRes.Location = New System.Drawing.Point(164, 200)
        Me.LbUpMailRes.Name = "LbUpMailRes"
        Me.LbUpMailRes.Size = New System.Drawing.Size(60, 12)
        Me.LbUpMailRes.TabIndex = 22
        Me.LbUpMailRes.Text = "UpMailRes"
        '
        'fmNiftyDDNS
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(549, 594)
        Me.Controls.Add(Me.LbUpMailRes)
        Me.Controls.Add(Me.LbUpIp)
        Me.Controls.Add(Me.LbNiftyV4V6)
        Me.Controls.Add(Me.LbDynDNSv4)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.LbIp)
        Me.Controls.Add(Me.LbUpTime)
        Me.Controls.Add(Me.LbCheckTime)
        Me.Controls.Add(Me.BtUpdate)
        Me.Controls.Add(Me.BtCheck)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "fmNiftyDDNS"
        Me.ShowInTaskbar = False
        Me.Text = "NiftyDDNS"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents BtCheck As Button
    Friend WithEvents BtUpdate As Button
    Friend WithEvents ComboBox1 As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents LbCheckTime As Label
    Friend WithEvents LbUpTime As Label
    Friend WithEvents LbIp As Label
    Friend WithEvents Timer1 As Timer
    Friend WithEvents BtCancel As Button
    Friend WithEvents TbUser As TextBox
    Friend WithEvents TbPw As TextBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents BtOk As Button
    Friend WithEvents LbPw As Label
    Friend WithEvents LbId As Label
    Friend WithEvents CbMail As CheckBox
    Friend WithEvents TbHost As TextBox
    Friend WithEvents TbMailUser As TextBox
    Friend WithEvents TbMailPW As TextBox
    Friend WithEvents TbMailPort As TextBox
    Friend WithEvents CbSSL As CheckBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents BtSend As Button
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents TbToAddress As TextBox
    Friend WithEvents TbFromAddress As TextBox
    Friend WithEvents Label9 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Label7 As Label
    Friend WithEvents LbVer As Label
    Friend WithEvents LbDynDNSv4 As Label
    Friend WithEvents LbNiftyV4V6 As Label
    Friend WithEvents LbUpIp As Label
    Friend WithEvents NotifyIcon1 As NotifyIcon
    Friend WithEvents CbNiftyPw As CheckBox
    Friend WithEvents CbMailPw As CheckBox
    Friend WithEvents LbUpMailRes As Label
End Class
