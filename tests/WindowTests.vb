' The window's jobs, run as the program runs them: fmNiftyDDNS shown in a fresh working folder
' against the stand-ins in stubs/ (nginx on 127.0.0.1:18080, aiosmtpd on 127.0.0.1:18025).
Public Class WindowTests
    Implements IDisposable

    Const Url As String = "http://127.0.0.1:18080"
    ''' <summary>
    ''' No stub listens on this port, so check pages and mail sent here fail.
    ''' </summary>
    Const ClosedPort As String = "18099"
    ReadOnly mHome As String = Directory.GetCurrentDirectory()
    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test gets its own empty working folder.
    ''' </summary>
    ReadOnly mDir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    ReadOnly mForms As New List(Of fmNiftyDDNS)

    Sub New()
        Directory.CreateDirectory(mDir)
        ' ini.xml and log.txt are read relative to the current folder, so switching folders keeps
        ' each test's files apart.
        Directory.SetCurrentDirectory(mDir)
    End Sub

    Sub Dispose() Implements IDisposable.Dispose
        For Each f In mForms
            f.Dispose()
        Next
        ' The current folder is moved back before the folder is deleted with everything in it.
        Directory.SetCurrentDirectory(mHome)
        Directory.Delete(mDir, True)
    End Sub

    Function Open() As fmNiftyDDNS
        Dim f As New fmNiftyDDNS()
        mForms.Add(f)
        ' Showing the form raises Load, which reads ini.xml or creates it before the test sees the
        ' window.
        f.Show()
        Return f
    End Function

    ' Settings for the stand-ins with the stand-in account, saved as ini.xml by the program's own code.
    Shared Function StubSet(ip As String) As clXML2.AppSet
        Dim a As clXML2.AppSet = clXML2.AppSet.IniSet()
        a.ddnsSet.IPDNS = ip
        a.ddnsSet.User = "ddnsuser"
        a.ddnsSet.Pw = "ddnspass"
        ' The check pages are tried in list order.
        a.ddnsSet.CheckURL = New List(Of String) From {Url & "/nifty/check", Url & "/checkip"}
        a.ddnsSet.UpdateURL = Url & "/update?change_type=ip"
        a.MailSet.Host = "127.0.0.1"
        a.MailSet.Port = "18025"
        a.MailSet.FromAddress = "upip@localhost"
        a.MailSet.ToAddress = "admin@localhost"
        Return a
    End Function

    Shared Sub SaveIni(a As clXML2.AppSet)
        Assert.True(clXML2.SaveIniXMLappSet("ini.xml", a))
    End Sub

    Shared Function Log() As String
        Return File.ReadAllText("log.txt")
    End Function

    ' Raises an event the way the control itself does, for events no test can cause under Xvfb.
    Shared Sub Raise(target As Object, method As String)
        ' The protected On* method is found by name among the non-public instance methods and
        ' invoked with EventArgs.Empty.
        target.GetType().GetMethod(method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
            Invoke(target, {EventArgs.Empty})
    End Sub

    ' The window manager answers a change of window state through the message loop.
    Shared Function WaitFor(done As Func(Of Boolean)) As Boolean
        ' The test waits up to 50 rounds of 40 ms, about two seconds, and pumps messages before
        ' each check.
        For i = 1 To 50
            Application.DoEvents()
            If done() Then Return True
            Threading.Thread.Sleep(40)
        Next
        Return False
    End Function

    Shared Function Count(text As String, part As String) As Integer
        ' This counts non-overlapping matches: for "aXbX" and "X", (4 - 2) \ 1 gives 2.
        Return (text.Length - text.Replace(part, "").Length) \ part.Length
    End Function

    <Fact>
    Sub StartWithoutIniWritesDefaults()
        Dim f = Open()
        Assert.Contains("設定ファイルini.xml を初期化", Log())
        Dim ini = File.ReadAllText("ini.xml")
        Assert.Contains("<version>1.02.00</version>", ini)
        Assert.Contains("<timer>60</timer>", ini)
        Assert.Equal("Ver 1.02.00", f.LbVer.Text)
        Assert.Equal("60", f.ComboBox1.Text)
        ' Because the second form finds ini.xml already present, the log still names it only once.
        Open()
        Assert.Equal(1, Count(Log(), "ini.xml"))
    End Sub

    <Fact>
    Sub StartConvertsOldFormat()
        ' The check page is on the closed port, so the automatic check at start fails and LbIp
        ' keeps the converted 10.0.0.1.
        File.WriteAllText("ini.xml", "<?xml version=""1.0""?><Member><visible>true</visible><ip>10.0.0.1</ip>" &
            "<user>olduser</user><pw>oldpass</pw><checkurl>http://127.0.0.1:" & ClosedPort & "/nifty</checkurl>" &
            "<updateurl>" & Url & "/update</updateurl><timer>30</timer><MailHost>mail.example</MailHost>" &
            "<MailPort>587</MailPort><MailSSL>true</MailSSL><MailTo>to@example</MailTo><MialEnable>true</MialEnable></Member>")
        Dim f = Open()
        Assert.Contains("新しいバージョン用に設定ファイルini.xmlを書き換えた", Log())
        Assert.Contains("<version>1.02.00</version>", File.ReadAllText("ini.xml"))
        Assert.Equal("10.0.0.1", f.LbIp.Text)
        Assert.Equal("olduser", f.TbUser.Text)
        Assert.Equal("oldpass", f.TbPw.Text)
        Assert.Equal("30", f.ComboBox1.Text)
        Assert.Equal("mail.example", f.TbHost.Text)
        Assert.Equal("587", f.TbMailPort.Text)
        Assert.Equal("to@example", f.TbToAddress.Text)
        Assert.True(f.CbSSL.Checked)
        Assert.True(f.CbMail.Checked)
    End Sub

    <Fact>
    Sub UnreadableIniFailsToLoad()
        File.WriteAllText("ini.xml", "<Member><version>1.02.00</version><timer>")
        ' A truncated file gives no conversion message, and loading it yields a Version of Nothing
        ' rather than an exception.
        Assert.Equal("", clXML2.CheckInifile("ini.xml"))
        Assert.Null(clXML2.LoadIniXMlappSet("ini.xml").ddnsSet.Version)
    End Sub

    ' With an ID and a password stored, the window presses IP確認 itself as it starts.
    <Fact>
    Sub CheckFindsChangeAndUpdates()
        SaveIni(StubSet("10.0.0.1"))
        Dim f = Open()
        Assert.Equal("127.0.0.1", f.LbNiftyV4V6.Text)
        Assert.Equal("127.0.0.1", f.LbIp.Text)
        Dim text = Log()
        Assert.Equal(1, Count(text, "IP確認変化 127.0.0.1"))
        Assert.Equal(1, Count(text, "IP更新成功 127.0.0.1"))
        ' The second check finds the address already stored, so it reports it unchanged and the
        ' success count stays at 1.
        f.BtCheck.PerformClick()
        Assert.Contains("不変", f.LbCheckTime.Text)
        Assert.Equal(1, Count(Log(), "IP更新成功"))

        ' .NET raises Load before the window is visible, when PerformClick does nothing.
        SaveIni(StubSet("10.0.0.1"))
        Dim g As New fmNiftyDDNS()
        mForms.Add(g)
        Raise(g, "OnLoad")
        Assert.Equal(2, Count(Log(), "IP更新成功 127.0.0.1"))
        Assert.Contains("<ip>127.0.0.1</ip>", File.ReadAllText("ini.xml"))
    End Sub

    <Fact>
    Sub CheckFailsWhenPagesAreUnreachable()
        Dim a = StubSet("10.0.0.1")
        a.ddnsSet.CheckURL = New List(Of String) From {"http://127.0.0.1:" & ClosedPort & "/nifty/check"}
        SaveIni(a)
        Dim f = Open()
        ' The default timer of 60 minutes becomes 60 × 60000 = 3600000 ms.
        Assert.Equal(3600000, f.Timer1.Interval)
        Raise(f.Timer1, "OnTick")
        f.BtCheck.PerformClick()
        Assert.Contains("IP確認失敗", f.LbCheckTime.Text)
        ' The start-up check, the tick and the click give three failures, and none of them goes on
        ' to an update.
        Assert.Equal(3, Count(Log(), "IP確認失敗"))
        Assert.DoesNotContain("IP更新", Log())
    End Sub

    <Theory>
    <InlineData("ddnspass", "IP更新成功 127.0.0.1", "<ip>127.0.0.1</ip>")>
    <InlineData("wrong", "IP更新失敗", "<ip>10.0.0.1</ip>")>
    Sub UpdateSavesTheNewIpOnlyOnSuccess(pw As String, logged As String, stored As String)
        Dim a = StubSet("10.0.0.1")
        a.ddnsSet.Pw = pw
        ' Clearing the check pages leaves the button click as the only route to the update page.
        a.ddnsSet.CheckURL.Clear()
        SaveIni(a)
        Dim f = Open()
        f.BtUpdate.PerformClick()
        Assert.Contains(logged, Log())
        ' With the wrong password, the stored address stays at 10.0.0.1.
        Assert.Contains(stored, File.ReadAllText("ini.xml"))
    End Sub

    <Fact>
    Sub UpdateSendsMail()
        ' The stored address already matches, so only the button triggers the update and its mail.
        Dim a = StubSet("127.0.0.1")
        a.MailSet.Enable = True
        SaveIni(a)
        Dim f = Open()
        f.BtUpdate.PerformClick()
        Assert.Contains("メール送信: OK", Log())
        ' After a successful send, the failure label is empty.
        Assert.Equal("", f.LbUpMailRes.Text)
    End Sub

    <Fact>
    Sub MailFailuresInARowClearMail()
        Dim a = StubSet("127.0.0.1")
        a.MailSet.Enable = True
        a.MailSet.Port = ClosedPort
        ' With a limit of 2, one failure only shows on the label, and the second failure turns
        ' mail off and saves that setting.
        a.ddnsSet.UpMailEr = 2
        SaveIni(a)
        Dim f = Open()
        f.BtUpdate.PerformClick()
        Assert.Equal("更新メール送信に1回失敗", f.LbUpMailRes.Text)
        Assert.True(f.CbMail.Checked)
        f.BtUpdate.PerformClick()
        Assert.Equal(2, Count(Log(), "メール送信: error"))
        Assert.False(f.CbMail.Checked)
        Assert.Contains("<mailenable>false</mailenable>", File.ReadAllText("ini.xml"))
    End Sub

    <Fact>
    Sub SaveWritesFieldsAndCancelOnlyDisablesButtons()
        SaveIni(StubSet("127.0.0.1"))
        Dim f = Open()
        f.TbUser.Text = "newuser"
        f.TbPw.Text = "newpass"
        f.TbMailPW.Text = "mailpass"
        f.ComboBox1.Text = "5"
        f.BtOk.PerformClick()
        Dim ini = File.ReadAllText("ini.xml")
        ' Passwords are not written to the file as plain text.
        Assert.DoesNotContain("newpass", ini)
        Assert.DoesNotContain("mailpass", ini)
        ' A timer of 5 minutes gives 5 × 60000 = 300000 ms.
        Assert.Equal(300000, f.Timer1.Interval)
        Assert.False(f.BtOk.Enabled)

        Dim g = Open()
        Assert.Equal("newuser", g.TbUser.Text)
        ' The second form reads the passwords back in readable form.
        Assert.Equal("newpass", g.TbPw.Text)
        Assert.Equal("mailpass", g.TbMailPW.Text)
        Assert.Equal("5", g.ComboBox1.Text)
        g.TbUser.Text = "other"
        Assert.True(g.BtCancel.Enabled)
        ' Cancel discards the edit, disables both buttons and leaves the file exactly as it was.
        g.BtCancel.PerformClick()
        Assert.False(g.BtOk.Enabled)
        Assert.False(g.BtCancel.Enabled)
        Assert.Equal(ini, File.ReadAllText("ini.xml"))

        ' When no timer value is selected, saving stops Timer1.
        g.ComboBox1.SelectedIndex = -1
        g.BtOk.PerformClick()
        Assert.False(g.Timer1.Enabled)
    End Sub

    <Fact>
    Sub MailTestSendsUnsavedFields()
        Dim f = Open()
        f.TbHost.Text = "127.0.0.1"
        f.TbMailPort.Text = "18025"
        f.TbFromAddress.Text = "upip@localhost"
        f.TbToAddress.Text = "admin@localhost"
        ' The test mail uses the fields as typed, not the saved settings.
        f.BtSend.PerformClick()
        ' The expected log text contains a full-width space.
        Assert.Contains("メール送信テスト:　OK", Log())
        ' The ini keeps its empty mailhost, so the test send saved nothing.
        Assert.Contains("<mailhost />", File.ReadAllText("ini.xml"))
    End Sub

    <Fact>
    Sub TrayIconDoubleClickRestoresWindow()
        Dim f = Open()
        f.WindowState = FormWindowState.Minimized
        ' The window manager applies the state asynchronously, so the test waits for it.
        Assert.True(WaitFor(Function() f.WindowState = FormWindowState.Minimized))
        Raise(f.NotifyIcon1, "OnDoubleClick")
        Assert.True(WaitFor(Function() f.WindowState = FormWindowState.Normal))
    End Sub

    <Fact>
    Sub ShowBoxesRevealPasswords()
        Dim f = Open()
        f.CbNiftyPw.Checked = True
        f.CbMailPw.Checked = True
        ' ChrW(0) as PasswordChar shows the text; clearing the boxes restores "*".
        Assert.Equal(ChrW(0), f.TbPw.PasswordChar)
        Assert.Equal(ChrW(0), f.TbMailPW.PasswordChar)
        f.CbNiftyPw.Checked = False
        f.CbMailPw.Checked = False
        Assert.Equal("*"c, f.TbPw.PasswordChar)
        Assert.Equal("*"c, f.TbMailPW.PasswordChar)
    End Sub
End Class
