Imports System.IO
Imports Xunit

Public Class FormTests
    <Fact>
    Public Sub closeSavesSettingsAndCleansUp()
        ' Closing must save every connection setting, remove this executable's browser-emulation
        ' registry value and delete the viewer file. A second form then shows the settings come
        ' back on load.
        Dim f = openForm()
        f.TBSvr.Text = "mail.example.jp"
        f.SEPort.Value = 110
        f.TBUser.Text = "kensa@example.jp"
        f.TBWorkDir.Text = "/tmp/avt-close"
        f.TBHtmlDest.Text = "/tmp/avt-close/www"
        f.CBSsl.Checked = False
        f.CBStls.Checked = True
        ' Creates the viewer file so that its removal on close can be checked.
        File.WriteAllText(avtlib.getTemViewerPath, "")
        f.Close()
        Assert.Null(ie11Value())
        Assert.False(File.Exists(avtlib.getTemViewerPath))

        f = openForm()
        Assert.Equal("mail.example.jp", f.TBSvr.Text)
        ' SEPort.Value is Decimal, so the expected value is written as 110D for Assert.Equal to
        ' compare like types.
        Assert.Equal(110D, f.SEPort.Value)
        Assert.Equal("kensa@example.jp", f.TBUser.Text)
        Assert.Equal("/tmp/avt-close", f.TBWorkDir.Text)
        Assert.Equal("/tmp/avt-close/www", f.TBHtmlDest.Text)
        Assert.False(f.CBSsl.Checked)
        Assert.True(f.CBStls.Checked)
        f.Close()
    End Sub

    <Fact>
    Public Sub selectingRowsShowsTheMail()
        Dim f = openForm()
        Dim dir = setUpReceive(f)
        ' Mails are placed directly in the work folder as indices 0 and 1. setUpReceive emptied
        ' the mailbox, so the check only has to list what is already stored.
        fileMail(dir, 0, "配筋検査", "1枚目です", makeImage(dir, "photo1.jpg", 800, 600))
        fileMail(dir, 1, "天球写真", "360度です", makeImage(dir, "tenq.jpg", 2048, 1024))
        runCheck(f, AddressOf f.Button2.PerformClick)
        Assert.Equal(2, f.LBItems.Items.Count)

        ' Row 0 is the mail in folder 1, so the list runs newest first. Its 2048x1024 image goes
        ' to the web view, and the bytes are embedded as base64 in the viewer file.
        f.LBItems.SelectedIndex = 0
        Assert.Equal("天球写真 (tenq.jpg) 12/1 09:00 by " & SENDER, f.LBSbj.Text)
        Assert.Equal("360度です", f.TBMailBody.Text.Trim())
        Assert.True(f.WBView.Visible)
        Assert.False(f.PBView.Visible)
        Assert.Contains(Convert.ToBase64String(File.ReadAllBytes(Path.Combine(dir, "tenq.jpg"))), File.ReadAllText(avtlib.getTemViewerPath))

        ' The 800x600 photo of folder 0 is shown in the picture box at full width, and the web
        ' view is hidden.
        f.LBItems.SelectedIndex = 1
        Assert.Equal("配筋検査 (photo1.jpg) 12/1 09:00 by " & SENDER, f.LBSbj.Text)
        Assert.Equal("1枚目です", f.TBMailBody.Text.Trim())
        Assert.True(f.PBView.Visible)
        Assert.False(f.WBView.Visible)
        Assert.Equal(800, f.PBView.Image.Width)
        f.Close()
    End Sub

    <Fact>
    Public Sub panelToggleAndSslBox()
        Dim f = openForm()
        ' Each click flips the control panel's visibility and swaps the arrow on the button.
        f.Button3.PerformClick()
        Assert.False(f.PNCtrl.Visible)
        Assert.Equal("▲", f.Button3.Text)
        f.Button3.PerformClick()
        Assert.True(f.PNCtrl.Visible)
        Assert.Equal("▼", f.Button3.Text)

        ' STLS is enabled while SSL is off. Turning SSL on must both clear and disable the STLS
        ' box.
        f.CBSsl.Checked = False
        f.CBStls.Checked = True
        Assert.True(f.CBStls.Enabled)
        f.CBSsl.Checked = True
        Assert.False(f.CBStls.Checked)
        Assert.False(f.CBStls.Enabled)
        f.Close()
    End Sub

    ''' <summary>
    ''' 受信済みのメールを作業フォルダに置く
    ''' </summary>
    Private Sub fileMail(dir As String, n As Integer, subject As String, text As String, img As String)
        ' Builds the layout the receiver leaves for each mail: a numbered folder with subject,
        ' text, from, date and attachments files, plus a files subfolder holding the image.
        Dim mailDir = Path.Combine(dir, "work", n.ToString)
        Directory.CreateDirectory(Path.Combine(mailDir, "files"))
        File.Copy(img, Path.Combine(mailDir, "files", Path.GetFileName(img)))
        File.WriteAllText(Path.Combine(mailDir, "subject"), subject)
        File.WriteAllText(Path.Combine(mailDir, "text"), text)
        File.WriteAllText(Path.Combine(mailDir, "from"), SENDER)
        ' Date.ToString follows the current culture, so the form has to parse the value back in
        ' that same format.
        File.WriteAllText(Path.Combine(mailDir, "date"), New Date(2026, 12, 1, 9, 0, 0).ToString)
        ' The attachments file lists one file name per line; here it holds a single name.
        File.WriteAllText(Path.Combine(mailDir, "attachments"), Path.GetFileName(img))
    End Sub
End Class
