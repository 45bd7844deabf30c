Imports System.IO
Imports Xunit

Public Class ReceiveTests
    <Fact>
    Public Sub receiveFilesMailsListsThemAndWritesBrowserVersion()
        ' The first mail has two attachments and the second has one, so three rows and three
        ' browser entries are expected from two mails.
        Dim f = openForm()
        Dim dir = setUpReceive(f)
        putMail("現場写真", "1通目の本文", makeImage(dir, "photo1.jpg", 800, 600), makeImage(dir, "photo2.png", 320, 240))
        putMail("天球写真", "2通目の本文", makeImage(dir, "tenq.jpg", 2048, 1024))
        ' With this box on, the newest row is selected and shown once the check finishes.
        f.CBMoveToLatest.Checked = True
        runCheck(f, AddressOf f.Button2.PerformClick)

        ' Each received mail is stored under work/<n>, numbered in arrival order from 0.
        Dim work = dir & "/work"
        Assert.Equal("現場写真", readFile(work, "0", "subject"))
        Assert.Equal("1通目の本文", readFile(work, "0", "text"))
        Assert.Equal(SENDER, readFile(work, "0", "from"))
        ' The date is parsed back instead of compared as text, because its stored form depends on
        ' the culture.
        Assert.Equal(New Date(2026, 12, 1, 9, 0, 0), Date.Parse(readFile(work, "0", "date")))
        ' Take(2) compares only the first two lines, so anything after the attachment names is
        ' ignored.
        Assert.Equal({"photo1.jpg", "photo2.png"}, File.ReadAllLines(Path.Combine(work, "0", "attachments")).Take(2))
        Assert.True(File.Exists(Path.Combine(work, "0", "files", "photo2.png")))
        Assert.Equal("天球写真", readFile(work, "1", "subject"))
        Assert.True(File.Exists(Path.Combine(work, "1", "files", "tenq.jpg")))
        ' An empty cur folder shows the retrieved mails were removed from the server's mailbox.
        Assert.Empty(Directory.GetFiles(Path.Combine(POP3_DIR, "Maildir", "cur")))

        ' There is one row per attachment, so mail 0 yields two 写真 rows. The 2048x1024 image is
        ' tagged 天球. The second mail's later minute puts it first.
        Dim rows = f.LBItems.Items.Cast(Of String).ToArray()
        Assert.Equal({"[天球]12/01 09:01 「天球写真」 by " & SENDER,
                      "[写真]12/01 09:00 「現場写真」 by " & SENDER,
                      "[写真]12/01 09:00 「現場写真」 by " & SENDER}, rows)
        ' A successful check shows the connected panel, locks the settings and starts polling.
        Assert.True(f.PNConnected.Visible)
        Assert.False(f.GBSettings.Enabled)
        Assert.True(f.Timer1.Enabled)

        Dim www = dir & "/www"
        Assert.True(File.Exists(Path.Combine(www, "index.html")))
        ' Both sides are trimmed because readFile trims the written stylesheet.
        Assert.Equal(RemoTe.My.Resources.avtrelCss.Trim(), readFile(www, "files", "avtrel.css"))
        Dim menu = readFile(www, "files", "menu.html")
        ' The browser version numbers entries per attachment (0 photo1, 1 photo2, 2 tenq). The
        ' menu must list them 2, 1, 0, matched literally with backslashes.
        Assert.True(menu.IndexOf("2\index.html") < menu.IndexOf("1\index.html") AndAlso menu.IndexOf("1\index.html") < menu.IndexOf("0\index.html"))
        Assert.True(File.Exists(Path.Combine(www, "files", "0", "photo1.jpg")))
        Assert.True(File.Exists(Path.Combine(www, "files", "1", "photo2.png")))
        ' Only the 天球 image gets its own viewer page, and its index page links to it.
        Assert.Contains("tenq.jpg.html", readFile(www, "files", "2", "index.html"))
        Assert.True(File.Exists(Path.Combine(www, "files", "2", "tenq.jpg.html")))

        ' 自動表示で最新の行 (天球) が表示される
        Assert.Equal(0, f.LBItems.SelectedIndex)
        Assert.StartsWith("天球写真 (tenq.jpg)", f.LBSbj.Text)
        Assert.True(f.WBView.Visible)
        f.Close()
    End Sub

    <Fact>
    Public Sub folderLeftByAFailedMailIsPassedOver()
        Dim f = openForm()
        Dim dir = setUpReceive(f)
        ' 保存が途中で失敗したメールのフォルダ (attachments がない)
        Directory.CreateDirectory(dir & "/work/0/files")
        putMail("現場写真", "本文", makeImage(dir, "photo1.jpg", 800, 600))
        ' The leftover folder 0 has no attachments file. The new mail must still be received, and
        ' only one row may appear.
        runCheck(f, AddressOf f.Button2.PerformClick)
        Assert.Contains("...メールは正常に処理されました。", f.TBLog.Text)
        Assert.Equal(1, f.LBItems.Items.Count)
        Assert.True(f.PNConnected.Visible)
        f.Close()
    End Sub

    <Fact>
    Public Sub stlsAndPlainConnectionsReachTheServer()
        Dim f = openForm()
        ' Uses the plain port with SSL off. Both the STLS-upgraded and the unencrypted session
        ' must log in and report zero mails.
        setUpReceive(f, PORT_PLAIN)
        For Each stls In {True, False}
            f.CBStls.Checked = stls
            runCheck(f, AddressOf f.Button2.PerformClick)
            Assert.Contains("サーバーに接続しました。メール件数：0", f.TBLog.Text)
            ' Disconnecting between rounds lets the next check open a fresh connection.
            f.BTDisconnect.PerformClick()
        Next
        f.Close()
    End Sub

    <Fact>
    Public Sub wrongPasswordIsLoggedAndStops()
        Dim f = openForm()
        Dim dir = setUpReceive(f)
        ' A login failure on a first check unlocks the settings, leaves the timer stopped and the
        ' error panel hidden, and creates no mail folder.
        f.TBPassword.Text = "wrong"
        putMail("現場写真", "本文", makeImage(dir, "photo1.jpg", 800, 600))
        runCheck(f, AddressOf f.Button2.PerformClick)
        Assert.Contains("認証に失敗しました", f.TBLog.Text)
        Assert.True(f.GBSettings.Enabled)
        Assert.False(f.Timer1.Enabled)
        Assert.False(f.PNComError.Visible)
        Assert.Empty(Directory.GetDirectories(dir & "/work"))
        f.Close()
    End Sub

    <Fact>
    Public Sub pollingChecksAgainAndHandlesFailures()
        Dim f = openForm()
        Dim dir = setUpReceive(f)
        runCheck(f, AddressOf f.Button2.PerformClick)
        ' A successful check starts polling every 60000 ms.
        Assert.Equal(60000, f.Timer1.Interval)
        Assert.True(f.Timer1.Enabled)

        ' 次のチェックが前回の通信中に来たらスキップする
        f.TBLog.Text = ""
        ' The second click arrives while the first connection is still talking. It must be skipped
        ' with a log line instead of starting another connection.
        f.Button2.PerformClick()
        f.Button2.PerformClick()
        Assert.Contains("まだ前回の接続による通信中のため新着メールチェックをスキップします", f.TBLog.Text)
        ' Sub() Return starts nothing and only waits for the running check to end.
        runCheck(f, Sub() Return)

        ' タイマーで新着メールを受信する
        putMail("現場写真", "本文", makeImage(dir, "photo1.jpg", 800, 600))
        ' A short interval makes the timer fire soon. waitFor pumps messages so the Tick runs on
        ' this thread.
        f.Timer1.Interval = 200
        waitFor(Function() f.LBItems.Items.Count = 1)
        f.Timer1.Interval = 60000

        ' 受信中の通信不良は表示して続け、自動停止ならば止める
        f.TBPassword.Text = "wrong"
        ' While polling is active, a login failure is shown as a communication error and polling
        ' continues.
        runCheck(f, AddressOf f.Button2.PerformClick)
        Assert.True(f.PNComError.Visible)
        Assert.True(f.Timer1.Enabled)
        Assert.False(f.GBSettings.Enabled)
        ' With auto-abort checked, the same failure stops the timer and unlocks the settings.
        f.CBAutoAbort.Checked = True
        runCheck(f, AddressOf f.Button2.PerformClick)
        Assert.False(f.Timer1.Enabled)
        Assert.True(f.GBSettings.Enabled)

        ' 停止
        f.TBPassword.Text = "avtpass"
        ' With the right password polling resumes. Disconnect then stops the timer and unlocks the
        ' settings.
        runCheck(f, AddressOf f.Button2.PerformClick)
        Assert.False(f.GBSettings.Enabled)
        f.BTDisconnect.PerformClick()
        Assert.False(f.Timer1.Enabled)
        Assert.True(f.GBSettings.Enabled)
        f.Close()
    End Sub

    <Fact>
    Public Sub sanitizedMailTakesTheOriginalsSubjectAndText()
        Dim f = openForm()
        Dim dir = setUpReceive(f)
        ' The first mail carries the subject and a body whose notice block ends in a marker line.
        ' The second mail, prefixed 無害化, carries the image. The row must take the first mail's
        ' subject and the text after the marker.
        putMail("配筋検査 第3工区", "添付ファイルは無害化されます" & vbCrLf &
                "－－－－－－情報システム課からのお知らせ／ここまで－－－－－－－－－－－－" & vbCrLf & "配筋の写真です")
        putMail("(添付ファイル無害化) 配筋検査", "無害化しました", makeImage(dir, "photo1.jpg", 800, 600))
        runCheck(f, AddressOf f.Button2.PerformClick)
        f.LBItems.SelectedIndex = 0
        Assert.Contains("「配筋検査 第3工区」", f.LBItems.Items(0).ToString)
        Assert.Equal("配筋の写真です", f.TBMailBody.Text.Trim())
        f.Close()
    End Sub
End Class
