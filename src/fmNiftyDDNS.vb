' Keeps a dynamic DNS record up to date from a Windows Forms window, with each step logged through
' addLog. At load, settings are read from the XML file into mAppSet and copied into the controls.
' The check handler then reads the configured check pages, extracts an address and compares it
' with the stored IPDNS, running the update handler when they differ. A successful update stores
' the new address, can send a notification mail, and saves everything through the OK handler,
' which also restarts the timer. Each timer tick repeats the check, so the cycle runs unattended
' once a user and password are saved.
Imports System.IO
Imports System.Net
Imports System.Threading

Public Class fmNiftyDDNS
    ''' <summary>
    ''' Settings shared by every handler. Load fills it once, check, update and timer read it, and
    ''' OK and update write it, so all of them rely on Load having succeeded.
    ''' </summary>
    Dim mAppSet As clXML2.AppSet
    Dim mIniFilePath As String = "ini.xml"
    Dim mLogFilePath As String = "log.txt"
    ''' <summary>
    ''' Receives the raw text of the page the check matched as the primary source, for inspection
    ''' after a run.
    ''' </summary>
    Dim mCheckPageSaveFilePath As String = "checkpage.txt"
    Dim mUpPageLogPath As String = "uppage.txt"
    ''' <summary>
    ''' Consecutive update-mail failures. A successful send clears it, and so does re-checking the
    ''' mail box.
    ''' </summary>
    Dim mMailErr As Integer = 0

    Private Sub fmNiftyDDNS_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim wFileWeb As New clFileWeb()

        'logfile check
        If Not File.Exists(mLogFilePath) Then
            ' Creates an empty log so the file exists before the first addLog call below.
            wFileWeb.Fs(mLogFilePath, "")
        End If

        'iniファイルのチェック
        Dim wChkMsg As String
        ' A non-empty result from the check is only logged, and loading goes on to read the file
        ' anyway.
        wChkMsg = clXML2.CheckInifile(mIniFilePath)
        If wChkMsg <> "" Then
            addLog(mLogFilePath, wChkMsg)
        End If

        'ini読み込み
        mAppSet = clXML2.LoadIniXMlappSet(mIniFilePath)
        ' An empty Version is taken as a failed load. Exit Sub after Close stops the control
        ' filling below from using those settings.
        If mAppSet.ddnsSet.Version = Nothing Then
            'iniファイル読み込み失敗
            addLog(mLogFilePath, "設定ファイルの読み込み失敗")
            MsgBox("設定ファイルの読み込み失敗", MsgBoxStyle.Critical, "エラー")
            Close()
            Exit Sub
        End If

        LbIp.Text = mAppSet.ddnsSet.IPDNS
        TbUser.Text = mAppSet.ddnsSet.User
        TbPw.Text = mAppSet.ddnsSet.Pw
        ' Timer holds minutes. OK reads it back from this text with Val.
        ComboBox1.Text = mAppSet.ddnsSet.Timer

        TbHost.Text = mAppSet.MailSet.Host
        TbMailUser.Text = mAppSet.MailSet.User
        TbMailPW.Text = mAppSet.MailSet.PW
        TbMailPort.Text = mAppSet.MailSet.Port
        CbSSL.Checked = mAppSet.MailSet.TLS

        TbFromAddress.Text = mAppSet.MailSet.FromAddress
        TbToAddress.Text = mAppSet.MailSet.ToAddress
        CbMail.Checked = mAppSet.MailSet.Enable

        LbCheckTime.Text = ""
        LbUpTime.Text = ""
        LbNiftyV4V6.Text = ""
        LbDynDNSv4.Text = ""
        LbUpIp.Text = ""
        LbUpMailRes.Text = ""

        ' Setting Text and Checked above raises the change handlers, which enable both buttons, so
        ' they are disabled again after all the filling.
        BtCancel.Enabled = False
        BtOk.Enabled = False

        ' A process-wide protocol choice, set before the first page fetch below.
        ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12

        'バージョンを表示する
        LbVer.Text = String.Format(
                "Ver {0}.{1:00}.{2:00}",
                My.Application.Info.Version.Major,
                My.Application.Info.Version.Minor,
                My.Application.Info.Version.Revision)
        ' Written into the settings so the next save stores it. For example, version 1.2.x with
        ' revision 5 becomes "1.02.05". Revision is used, not Build.
        mAppSet.ddnsSet.Version = String.Format(
                "{0}.{1:00}.{2:00}",
                My.Application.Info.Version.Major,
                My.Application.Info.Version.Minor,
                My.Application.Info.Version.Revision)


        'ユーザー、パスワードが非空白ならチェックを実施
        ' The handler is called directly: PerformClick does nothing before the window is visible.
        If( (mAppSet.ddnsSet.User<>"") And (mAppSet.ddnsSet.Pw<>"") ) Then
            ' The check runs first and TimerReset runs after it. If the check leads to an update,
            ' the save has already started the timer, and this call restarts it.
            BtCheck_Click(BtCheck, EventArgs.Empty)
            TimerReset()
        End If
    End Sub

    '' IP(login必要なし)の確認
    Private Sub BtCheck_Click(sender As Object, e As EventArgs) Handles BtCheck.Click
        Dim wFileWeb As New clFileWeb()

        Dim wNiftyRe As String = ""
        Dim wDynDnsRe As String = ""

        ' Pages are fetched in list order. If several URLs fall into the same group, the last one
        ' read sets that group's result.
        For Each wStr As String In mAppSet.ddnsSet.CheckURL
            Dim wPage As String = wFileWeb.URLread(wStr)
            ' A case-insensitive substring test on the URL decides which page gives the address
            ' that is compared and registered. IPv4 is tried first, with IPv6 as the fallback.
            If (InStr( LCase(wStr), "nifty" ) <> 0) Then
                wFileWeb.Fs(mCheckPageSaveFilePath, wPage)
                wNiftyRe = getIPv4(wPage)
                If (wNiftyRe = "") Then
                    wNiftyRe = getIPv6(wPage)
                End If
            Else
                ' Other pages are searched for IPv4 only and are used just for the comparison
                ' label.
                wDynDnsRe = getIPv4(wPage)
            End If
        Next

        LbNiftyV4V6.Text = wNiftyRe
        If (wNiftyRe = wDynDnsRe) Then
            LbDynDNSv4.Text = ""
        Else
            LbDynDNSv4.Text = wDynDnsRe + "  (IPv4)では登録されない"
        End If

        ' There are three outcomes: no address, which is logged as a failure; the same as the
        ' stored IPDNS, which needs no action; or different, which runs the update synchronously
        ' inside this handler.
        If wNiftyRe = "" Then
            'IP確認失敗
            addLog(mLogFilePath, "IP確認失敗")
            LbCheckTime.Text = Format(Now(), "yyyy/MM/dd HH:mm:ss IP確認失敗")
        ElseIf wNiftyRe = mAppSet.ddnsSet.IPDNS Then
            'IP確認成功
            LbCheckTime.Text = Format(Now(), "yyyy/MM/dd HH:mm:ss IP確認 不変　") + vbCrLf
        Else
            'IP変化したので更新
            addLog(mLogFilePath, "IP確認変化 " + wNiftyRe)
            LbCheckTime.Text = Format(Now(), "yyyy/MM/dd HH:mm:ss IP確認 変化　") + vbCrLf
            BtUpdate_Click(BtUpdate, EventArgs.Empty)
        End If
    End Sub

    ' IP(loginが必要)の更新
    Private Sub BtUpdate_Click(sender As Object, e As EventArgs) Handles BtUpdate.Click
        Dim wFileWeb As New clFileWeb()

        Dim wUpRe As String
        Dim wUpIp As String = ""
        ' Credentials come from mAppSet, not from the text boxes, so unsaved edits to user or
        ' password take effect only after OK.
        wUpRe = wFileWeb.URLread(mAppSet.ddnsSet.UpdateURL, mAppSet.ddnsSet.User, mAppSet.ddnsSet.Pw)
        wFileWeb.Fs(mUpPageLogPath, wUpRe)
        ' Uses the same IPv4-then-IPv6 extraction on the update response. An empty result counts
        ' as failure and leaves IPDNS unchanged, so the next check tries the update again.
        wUpIp = getIPv4(wUpRe)
        If (wUpIp = "") Then
            wUpIp = getIPv6(wUpRe)
        End If

        If wUpIp = "" Then
           'IP更新 失敗
            addLog(mLogFilePath, "IP更新失敗")
            LbUpTime.Text = Format(Now(), "yyyy/MM/dd HH:mm:ss IP更新 失敗")
        Else
            'IP更新成功
            LbIp.Text = wUpIp
            ' Storing the new address here is what the next check compares against.
            mAppSet.ddnsSet.IPDNS = wUpIp
            addLog(mLogFilePath, "IP更新成功 " & wUpIp)
            LbUpTime.Text = Format(Now(), "yyyy/MM/dd HH:mm:ss IP更新 成功 ")
            LbUpIp.Text = wUpIp + " で更新"

            ' メール送信
            If( CbMail.Checked  ) Then

                mAppSet.MailSet.Subject = "NiftyIP更新"
                mAppSet.MailSet.Body = Format(Now(), "yyyy/MM/dd HH:mm:ss IP更新 ") + vbCrLf + "NiftyDDNS IP更新: " + wUpIp
                Dim wRES As String
                wRES = clFileWeb.SendMail(mAppSet.MailSet)
                addLog(mLogFilePath, "メール送信: " + wRES)

                ' Only the exact string "error" counts as a failure. Any other reply clears the
                ' counter.
                If( wRES = "error" )Then
                    mMailErr = mMailErr + 1
                    LbUpMailRes.Text = "更新メール送信に" + mMailErr.ToString + "回失敗"

                    ' For example, with UpMailEr at 3, the third failure in a row unchecks the
                    ' mail box. That raises CbMail_CheckedChanged, which enables OK, and the save
                    ' below stores Enable as False.
                    If( mMailErr = mAppSet.ddnsSet.UpMailEr ) Then
                        CbMail.Checked = False
                        addLog(mLogFilePath, "更新メール送信に連続" + mAppSet.ddnsSet.UpMailEr.ToString + "回失敗たのでメールのチェックを外した")
                        LbUpMailRes.Text = "更新メール送信に連続" + mAppSet.ddnsSet.UpMailEr.ToString + "回失敗たのでメールのチェックを外した"
                    End If
                Else
                    mMailErr = 0
                    LbUpMailRes.Text = "" 
                End If
            End If
            
            ' The save also stores IPDNS and any unsaved field edits, and restarts the timer.
            BtOk_Click(BtOk, EventArgs.Empty)
        End If
    End Sub

    'OKボタン
    '画面上の値をiniファイルに保存する
    Private Sub BtOk_Click(sender As Object, e As EventArgs) Handles BtOk.Click
        mAppSet.ddnsSet.User = Trim( TbUser.Text )
        mAppSet.ddnsSet.Pw =Trim( TbPw.Text )
        ' Val reads leading digits only. "10" gives 10, "10 min" gives 10, and text with no
        ' leading number gives 0, which TimerReset treats as stopping the timer.
        mAppSet.ddnsSet.Timer = Val(ComboBox1.Text)

        mAppSet.MailSet.Host = Trim( TbHost.Text )
        mAppSet.MailSet.User = Trim( TbMailUser.Text )
        mAppSet.MailSet.PW = Trim( TbMailPW.Text )
        mAppSet.MailSet.Port = Trim( TbMailPort.Text )
        mAppSet.MailSet.TLS = CbSSL.Checked

        mAppSet.MailSet.FromAddress = Trim( TbFromAddress.Text )
        mAppSet.MailSet.ToAddress = Trim( TbToAddress.Text )
        mAppSet.MailSet.Enable = CbMail.Checked

        'iniファイルの保存
        Dim wRes As Boolean = clXML2.SaveIniXMLappSet(mIniFilePath, mAppSet)
        ' A failed save is only logged, and the in-memory settings keep the new values.
        If( wRES = False )Then
            addLog(mLogFilePath,"設定ファイルの保存失敗" )
        End If

        ' Restarting on every save makes a changed interval take effect at once and starts
        ' counting again from zero.
        TimerReset()

        BtCancel.Enabled=False
        BtOk.Enabled = False
    End Sub

    Private Sub BtSend_Click(sender As Object, e As EventArgs) Handles BtSend.Click

        ' A separate MailSet built from the current controls lets a test use unsaved edits without
        ' changing mAppSet.
        Dim wMailSet As New clXML2.MailSet()
        wMailSet.Host = Trim( TbHost.Text )
        wMailSet.User = Trim( TbMailUser.Text )
        wMailSet.PW = Trim( TbMailPW.Text )
        wMailSet.Port = Trim( TbMailPort.Text )
        wMailSet.TLS = CbSSL.Checked

        wMailSet.FromAddress = Trim( TbFromAddress.Text )
        wMailSet.ToAddress = Trim( TbToAddress.Text )
        wMailSet.Enable = CbMail.Checked

        wMailSet.Subject = "テスト"
        wMailSet.Body = "メール送信テスト"

        ' The send result goes only to the log, not to the window.
        addLog(mLogFilePath, "メール送信テスト:　" & clFileWeb.SendMail(wMailSet))
    End Sub

    '下記　Enabledチェック 
    Private Sub TbHost_TextChanged(sender As Object, e As EventArgs) Handles TbHost.TextChanged
        ' The edit handlers only enable the buttons. Values reach mAppSet only when OK runs.
        BtCancel.Enabled=True
           BtOk.Enabled = True 
    End Sub

    Private Sub TbMailUser_TextChanged(sender As Object, e As EventArgs) Handles TbMailUser.TextChanged
        BtCancel.Enabled=True
           BtOk.Enabled = True 
    End Sub

    Private Sub TbMailPW_TextChanged(sender As Object, e As EventArgs) Handles TbMailPW.TextChanged
        BtCancel.Enabled=True
           BtOk.Enabled = True 
    End Sub

    Private Sub TbMailPort_TextChanged(sender As Object, e As EventArgs) Handles TbMailPort.TextChanged
        BtCancel.Enabled=True
           BtOk.Enabled = True 
    End Sub

    Private Sub CbSSL_CheckedChanged(sender As Object, e As EventArgs) Handles CbSSL.CheckedChanged
        BtCancel.Enabled=True
           BtOk.Enabled = True 
    End Sub

    Private Sub TbFromAddress_TextChanged(sender As Object, e As EventArgs) Handles TbFromAddress.TextChanged
        BtCancel.Enabled=True
           BtOk.Enabled = True 
    End Sub

    Private Sub TbToAddress_TextChanged(sender As Object, e As EventArgs) Handles TbToAddress.TextChanged
        BtCancel.Enabled=True
           BtOk.Enabled = True 
    End Sub

    Private Sub CbMail_CheckedChanged(sender As Object, e As EventArgs) Handles CbMail.CheckedChanged
        BtCancel.Enabled = True
        BtOk.Enabled = True
        
        ' Re-enabling mail starts the failure count over, so a later failure streak must again
        ' reach UpMailEr before mail is switched off.
        If( CbMail.Checked ) Then
            mMailErr = 0
            LbUpMailRes.Text = ""
        End If
    End Sub
    
    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        BtCancel.Enabled = True
           BtOk.Enabled = True 
    End Sub

    Private Sub TbUser_TextChanged(sender As Object, e As EventArgs) Handles TbUser.TextChanged
        BtCancel.Enabled=True
           BtOk.Enabled = True 
    End Sub

    Private Sub TbPw_TextChanged(sender As Object, e As EventArgs) Handles TbPw.TextChanged
        BtCancel.Enabled=True
           BtOk.Enabled = True 
    End Sub

    ' キャンセル
    Private Sub BtCancel_Click(sender As Object, e As EventArgs) Handles BtCancel.Click
        ' Cancel changes only the button state. The controls keep their edited text, and mAppSet
        ' stays as last saved.
        BtCancel.Enabled=False
        BtOk.Enabled = False 
    End Sub

    ' チェック時刻の設定
    Private Sub TimerReset()
        ' Stopping first discards any countdown already running before the new interval is
        ' applied.
        Timer1.Stop()
        ' Minutes to milliseconds, e.g. 5 gives 300000 and 1440 gives 86400000. A Timer value of 0
        ' (from Val on non-numeric text) is rejected and leaves the timer stopped, because a
        ' Windows Forms timer needs an interval above zero.
        If mAppSet.ddnsSet.Timer <= 0 Then Exit Sub
        Timer1.Interval = mAppSet.ddnsSet.Timer * 60000
        Timer1.Start() 
    End Sub
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' If the check leads to an update, the save inside it restarts the timer first, and this
        ' call restarts it once more from zero.
        BtCheck.PerformClick()
        TimerReset()
    End Sub

    '右下のタスクトレイアイコンをダブルクリック
    Private Sub NotifyIcon1_DoubleClick1(sender As Object, e As EventArgs) Handles NotifyIcon1.DoubleClick
        ' Restores the window from minimized and brings it to the front.
        Me.WindowState = FormWindowState.Normal
        Me.Activate
    End Sub

    Private Sub CbMailPwVisible_CheckedChanged(sender As Object, e As EventArgs) Handles CbMailPw.CheckedChanged
        If( CbMailPw.Checked) Then
            ' An empty character shows the text as typed, and "*" masks it again.
            TbMailPW.PasswordChar = ""
        Else
            TbMailPW.PasswordChar = "*"
        End If
    End Sub

    Private Sub CbNiftyPw_CheckedChanged(sender As Object, e As EventArgs) Handles CbNiftyPw.CheckedChanged
        If( CbNiftyPw.Checked) Then
            TbPw.PasswordChar = ""
        Else
            TbPw.PasswordChar = "*"
        End If
    End Sub
End Class
