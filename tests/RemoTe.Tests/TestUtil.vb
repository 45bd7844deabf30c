Imports System.IO
Imports System.Threading
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports MimeKit

<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' テストの共通処理
''' </summary>
Module TestUtil
    ' tests/pop3-server.sh が起動するサーバー
    Public Const POP3_DIR As String = "/tmp/remote-pop3"
    ''' <summary>
    ''' Ports of the test POP3 server: the plain port (also used with STLS) and the implicit-SSL
    ''' port.
    ''' </summary>
    Public Const PORT_PLAIN As Integer = 11110
    Public Const PORT_SSL As Integer = 11995
    Public Const SENDER As String = "genba@example.com"
    ''' <summary>
    ''' This counter is shared by every test in the run and gives each mail a unique file name and
    ''' minute. Tests run one at a time (the assembly attribute), so it and the shared mailbox are
    ''' never raced.
    ''' </summary>
    Private mailCount As Integer = 0

    ''' <summary>
    ''' プログラムと同じようにフォームを作って開く
    ''' </summary>
    Public Function openForm() As MainForm
        ' 非同期処理の続きをこのスレッドのメッセージループで動かす
        SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        ' Show followed by DoEvents lets the form's load handling finish before a test touches its
        ' controls.
        Dim f As New MainForm
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>
    ''' 条件が満たされるまでメッセージを処理する
    ''' </summary>
    Public Sub waitFor(cond As Func(Of Boolean), Optional seconds As Integer = 60)
        ' Polls cond while pumping messages, so async continuations and timer ticks posted to this
        ' thread can run. Throws TimeoutException after the given seconds (60 by default).
        Dim limit = Now.AddSeconds(seconds)
        While Not cond()
            If Now > limit Then
                Throw New TimeoutException()
            End If
            Application.DoEvents()
            Thread.Sleep(10)
        End While
    End Sub

    Public Function ie11Value() As Object
        ' CreateSubKey opens or creates the key, so the read never fails on a missing key.
        ' GetValue returns Nothing when this executable's value is absent.
        Dim key = Registry.CurrentUser.CreateSubKey("Software\Microsoft\Internet Explorer\Main\FeatureControl\FEATURE_BROWSER_EMULATION")
        Return key.GetValue(Path.GetFileName(Application.ExecutablePath))
    End Function

    ''' <summary>
    ''' メールボックスを空にして、受信の設定と新しい作業フォルダ・ブラウザ版フォルダを用意する
    ''' </summary>
    Public Function setUpReceive(f As MainForm, Optional port As Integer = PORT_SSL) As String
        ' Both new and cur are emptied so mails left by earlier tests are not downloaded again.
        For Each box In {"new", "cur"}
            For Each mail In Directory.GetFiles(Path.Combine(POP3_DIR, "Maildir", box))
                File.Delete(mail)
            Next
        Next
        ' A GUID-named folder gives each test its own empty work and www folders.
        Dim dir = Path.Combine(Path.GetTempPath, "remote-test-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(dir & "/work")
        Directory.CreateDirectory(dir & "/www")
        f.TBSvr.Text = "localhost"
        f.SEPort.Value = port
        ' SSL is on only for the SSL port; STLS on the plain port is left to the caller.
        f.CBSsl.Checked = (port = PORT_SSL)
        f.TBUser.Text = "avt"
        f.TBPassword.Text = "avtpass"
        f.TBWorkDir.Text = dir & "/work"
        f.TBHtmlDest.Text = dir & "/www"
        Return dir
    End Function

    ''' <summary>
    ''' 画像ファイルを作る (形式は拡張子による)
    ''' </summary>
    Public Function makeImage(dir As String, name As String, width As Integer, height As Integer) As String
        Dim imgPath = Path.Combine(dir, name)
        Using bmp As New Bitmap(width, height)
            Using g = Graphics.FromImage(bmp)
                ' Fills the top half sky blue and the bottom olive. height - height \ 2 covers odd
                ' heights: height 5 gives 2 rows then 3.
                g.FillRectangle(Brushes.SkyBlue, 0, 0, width, height \ 2)
                g.FillRectangle(Brushes.Olive, 0, height \ 2, width, height - height \ 2)
            End Using
            ' Files ending in .png are saved as PNG; every other name is saved as JPEG.
            bmp.Save(imgPath, If(name.EndsWith(".png"), ImageFormat.Png, ImageFormat.Jpeg))
        End Using
        Return imgPath
    End Function

    ''' <summary>
    ''' テスト用サーバーのメールボックスにメールを届ける
    ''' </summary>
    Public Sub putMail(subject As String, text As String, ParamArray files() As String)
        Dim body As New BodyBuilder With {.TextBody = text}
        For Each attachment In files
            body.Attachments.Add(attachment)
        Next
        Dim mes As New MimeMessage
        mes.From.Add(MailboxAddress.Parse(SENDER))
        mes.To.Add(MailboxAddress.Parse("avt@localhost"))
        mes.Subject = subject
        ' The minute comes from the counter before it is incremented, so consecutive mails are one
        ' minute apart. The offset is fixed at nine hours.
        mes.Date = New DateTimeOffset(2026, 12, 1, 9, mailCount Mod 60, 0, TimeSpan.FromHours(9))
        mes.Body = body.ToMessageBody()
        mailCount += 1
        ' The file name uses the counter after it is incremented, so each delivered file is
        ' unique.
        Dim name = (1700000000 + mailCount) & ".M1.remote-test"
        ' 実際のメールと同じく改行は CRLF
        mes.WriteTo(New FormatOptions With {.NewLineFormat = NewLineFormat.Dos}, Path.Combine(POP3_DIR, "Maildir", "tmp", name))
        ' Writing into tmp and then moving into new keeps the server from seeing a half-written
        ' message.
        File.Move(Path.Combine(POP3_DIR, "Maildir", "tmp", name), Path.Combine(POP3_DIR, "Maildir", "new", name))
    End Sub

    ''' <summary>
    ''' ボタンなどで新着チェックを始め、終わるまで待つ
    ''' </summary>
    Public Sub runCheck(f As MainForm, start As Action)
        ' Clearing the log first ensures the wait matches only this check's ending, whether it
        ' disconnected or failed to connect.
        f.TBLog.Text = ""
        start()
        waitFor(Function() f.TBLog.Text.Contains("切断しました") OrElse f.TBLog.Text.Contains("接続できませんでした"))
        ' 画面の更新は後から処理される
        For i = 1 To 20
            Application.DoEvents()
            Thread.Sleep(10)
        Next
    End Sub

    Public Function readFile(ParamArray parts() As String) As String
        ' Joins the parts into one path and returns the text trimmed, so trailing newlines do not
        ' affect comparisons.
        Return File.ReadAllText(Path.Combine(parts)).Trim()
    End Function
End Module
