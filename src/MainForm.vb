Imports System.IO
Imports System.Threading
Imports MailKit
Imports MimeKit
Imports MailKit.Net.Pop3
Imports MailKit.Security
Imports Microsoft.Win32

Public Class MainForm
    ''' <summary>
    ''' Status codes passed from receiveMailsImpAsync to receiveMailsAsync, which maps each to a
    ''' screen state; a value other than CS_Clear or CS_NowInUse takes the error branch.
    ''' </summary>
    Private Const CS_Clear As Integer = 0               ' 初期状態
    Private Const CS_NowInUse As Integer = 1            ' 通信中
    Private Const CS_Error As Integer = 2               ' エラー
    ''' <summary>
    ''' writeLog drops the oldest lines of TBLog while its line count is above this limit.
    ''' </summary>
    Private Const MAX_LOG_LINES As Long = 1500
    ''' <summary>
    ''' Number of the next numbered message folder under the work directory; nextFileDir only moves
    ''' it forward, loading each existing folder it passes, so a folder is loaded into fileList once
    ''' per run.
    ''' </summary>
    Private nextIdx As Long = 0
    ''' <summary>
    ''' Count of leading server messages ignored on each connection. A message that fails is not
    ''' deleted and this grows by one, so once the successful ones are deleted the failed ones sit
    ''' at the front of the next session's list. Example: 5 messages, index 1 fails; indexes 0, 2, 3
    ''' and 4 are deleted, skipNum becomes 1, and the next session starts at index 1, past the
    ''' failed one.
    ''' </summary>
    Private skipNum As Long = 0
    ''' <summary>
    ''' fileList count seen at the end of the last receive, used to detect that new items arrived.
    ''' </summary>
    Private latestCnt As Long = 0
    ''' <summary>
    ''' Set while a receive is running, so a timer tick that fires during an awaited POP3 call
    ''' returns CS_NowInUse instead of opening a second connection.
    ''' </summary>
    Private connectedNow As Boolean = False
    ''' <summary>
    ''' Items in arrival order. Index i here is also the HTML folder files\i and is shown at list
    ''' box position Count - 1 - i, because new labels are inserted at the top.
    ''' </summary>
    Private fileList As List(Of avtlib.itemBean)
    ''' <summary>
    ''' Path of the picture currently shown in PBView, empty while a panorama is shown; read by the
    ''' double-click handler.
    ''' </summary>
    Private curPictPath As String = ""
    ''' <summary>
    ''' Source path of the panorama whose viewer page was last written, so reselecting it skips
    ''' regeneration.
    ''' </summary>
    Private lastTenQPath As String = ""
    ''' <summary>
    ''' Rewrites the HTML index page and stylesheet on each successful receive, keeps the settings
    ''' locked and the poll timer running.
    ''' </summary>
    Private Sub setScreenConnected()
        PNConnected.Visible = True
        PNComError.Visible = False
        PNDlNow.Visible = False
        createIndexPage(TBHtmlDest.Text)
        createCssFile(TBHtmlDest.Text)
        GBSettings.Enabled = False
        Timer1.Enabled = True
    End Sub
    Private Sub setScreenConnectError()
        PNConnected.Visible = False
        PNComError.Visible = True
        PNDlNow.Visible = False
        GBSettings.Enabled = False
        Timer1.Enabled = True
    End Sub
    Private Sub setScreenInUse()
        PNConnected.Visible = False
        PNComError.Visible = False
        PNDlNow.Visible = True
        GBSettings.Enabled = False
        Timer1.Enabled = True
    End Sub
    ''' <summary>
    ''' The only screen state that stops the poll timer and unlocks the settings group.
    ''' </summary>
    Private Sub setScreenDisconnected()
        PNConnected.Visible = False
        PNComError.Visible = False
        PNDlNow.Visible = False
        Timer1.Enabled = False
        setCtrlVsbl(True)
        GBSettings.Enabled = True
    End Sub

    ''' <summary>
    ''' Restores the last-used settings from the current user's registry, where CreateSubKey opens
    ''' the key or creates it on first run; the built-in defaults apply when a value is missing.
    ''' </summary>
    Private Sub Form1_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        avtlib.startUp()
        fileList = New List(Of avtlib.itemBean)
        Dim rkey = My.Computer.Registry.CurrentUser.CreateSubKey("SOFTWARE\SolteVio\RemoTe")
        TBSvr.Text = rkey.GetValue("recentServer", "example.**.**").ToString
        TBUser.Text = rkey.GetValue("recentUser", "user@server.name").ToString
        TBWorkDir.Text = rkey.GetValue("recentWorkDir", System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\avt").ToString
        TBHtmlDest.Text = rkey.GetValue("recentHtmlDest", System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\avt\www").ToString
        Dim portNum As Int32
        ' The empty default makes TryParse fail on first run, leaving the designer's port value.
        ' The port is stored as a DWord and read back through ToString.
        If Int32.TryParse(rkey.GetValue("recentPort", "").ToString, portNum) Then
            SEPort.Value = portNum
        End If
        Dim sslEnabled As Boolean
        ' CBSsl is restored first; changing it clears and locks CBStls through
        ' CBSsl_CheckedChanged, after which the saved STARTTLS flag (False whenever SSL was saved
        ' as on) is applied.
        If Boolean.TryParse(rkey.GetValue("recentSSLEnabled", "").ToString, sslEnabled) Then
            CBSsl.Checked = sslEnabled
        End If
        If Boolean.TryParse(rkey.GetValue("recentSTLSEnabled", "").ToString, sslEnabled) Then
            CBStls.Checked = sslEnabled
        End If
        rkey.Close()
    End Sub

    Private Sub writeLog(str As String)
        ' Each entry is prefixed with the current date and time and ends with CRLF.
        TBLog.Text = TBLog.Text & "[" & Now.ToShortDateString & " " & Now.ToLongTimeString & "]" & str & vbCrLf
        ' Trims from the front one line at a time, then moves the caret to the end so the newest
        ' entry is visible.
        While TBLog.Lines.Count > MAX_LOG_LINES
            TBLog.Text = TBLog.Text.Substring(TBLog.Lines(0).Length + 1)
        End While
        TBLog.Select(TBLog.Text.Length, 0)
        TBLog.ScrollToCaret()
    End Sub
    ''' <summary>
    ''' Saves one message into a fresh numbered folder: subject, text, from and date files,
    ''' attachment contents under files, and last a list of attachment names. Because that list is
    ''' written last, putDir treats its presence as the sign that the folder was completed.
    ''' </summary>
    Private Sub putMes(ByVal mes As MimeMessage)
        ' The folder is only created here; it is loaded into the viewer later, when a following
        ' nextFileDir call walks past it.
        Dim myDir = nextFileDir()
        Directory.CreateDirectory(myDir & "\files")
        str2File(mes.Subject, myDir & "\subject")
        str2File(mes.TextBody, myDir & "\text")
        str2File(mes.From.ToString, myDir & "\from")
        ' Written in the current culture's format and read back by DateTime.Parse in putDir on the
        ' same machine.
        str2File(mes.Date.DateTime.ToString, myDir & "\date")
        Dim attStr = ""
        For i As Long = 0 To mes.Attachments.Count - 1
            Dim att As MimeEntity = mes.Attachments(i)
            ' Embedded messages and any entity that is not a MimePart are skipped, so only
            ' ordinary attachments are saved and listed.
            If TypeOf (att) Is MessagePart Then
            ElseIf TypeOf (att) Is MimePart Then
                Dim part As MimePart
                part = TryCast(att, MimePart)
                If IsNothing(part) Then
                    Continue For
                End If
                ' Path.GetFileName keeps only the final name so the file lands inside the files
                ' folder; two attachments with the same name leave the later one on disk and the
                ' name twice in the list.
                Dim attName As String = Path.GetFileName(part.FileName)
                attStr = attStr & attName & vbCrLf
                Using fs As FileStream = File.Create(myDir & "\files\" & attName)
                    part.Content.DecodeTo(fs)
                End Using
            Else
            End If
        Next
        str2File(attStr, myDir & "\attachments")
    End Sub
    Private Function getWorkDir() As String
        Return TBWorkDir.Text
    End Function
    ''' <summary>
    ''' Walks forward from nextIdx over every existing numbered folder, loading each through putDir,
    ''' and returns the path of the first missing one. Example: folders 0, 1 and 2 exist and nextIdx
    ''' is 0; folders 0 to 2 are loaded, nextIdx becomes 3 and the work directory plus "\3" is
    ''' returned.
    ''' </summary>
    Private Function nextFileDir() As String
        While Directory.Exists(getWorkDir() & "\" & nextIdx)
            putDir(getWorkDir() & "\" & nextIdx)
            nextIdx += 1
        End While
        Return getWorkDir() & "\" & nextIdx
    End Function
    ''' <summary>
    ''' Overwrites the target; WriteLine adds a line break after the text, which file2Str removes by
    ''' default. A Nothing string, such as a message without a plain-text body, writes only the line
    ''' break.
    ''' </summary>
    Private Sub str2File(ByVal str As String, ByVal destPath As String)
        Dim destFile = New StreamWriter(destPath)
        destFile.WriteLine(str)
        destFile.Close()
    End Sub
    ''' <summary>
    ''' With force1line every CR and LF is removed, turning the one-line fields back into plain
    ''' values; captions pass False to keep their line breaks.
    ''' </summary>
    Private Function file2Str(ByVal path As String, Optional ByVal force1line As Boolean = True) As String
        Dim srcFile = New StreamReader(path)
        Dim ret = srcFile.ReadToEnd()
        srcFile.Close()
        If force1line Then
            Return ret.Replace(vbCr, "").Replace(vbLf, "")
        Else
            Return ret
        End If
    End Function
    ''' <summary>
    ''' Because attStr ends each name with CRLF and str2File adds another, the list ends with an
    ''' empty entry, which putDir passes over since its path is the files folder itself and
    ''' File.Exists is false for it.
    ''' </summary>
    Private Function file2List(ByVal path As String) As List(Of String)
        Dim retList As New List(Of String)
        Dim srcFile = New StreamReader(path)
        While Not srcFile.EndOfStream
            retList.Add(srcFile.ReadLine)
        End While
        srcFile.Close()
        Return retList
    End Function
    Private Sub MainForm_Closed(sender As System.Object, e As System.EventArgs) Handles MyBase.Closed
        avtlib.cleanUp()
    End Sub


    ''' <summary>
    ''' The list box shows the newest item at the top, so the selected position is mirrored into
    ''' fileList. Example: with 5 items, selecting position 0 opens fileList(4).
    ''' </summary>
    Private Sub LBItems_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LBItems.SelectedIndexChanged
        If LBItems.SelectedIndex < 0 Then
            Return
        End If
        curPictPath = ""
        Dim tmpIndex As Long = LBItems.Items.Count - LBItems.SelectedIndex - 1
        Dim tmpItem As avtlib.itemBean = fileList(tmpIndex)
        Dim itemPath As String = tmpItem.filePath
        LBSbj.Text = tmpItem.title & " (" & Path.GetFileName(tmpItem.filePath) & ") " & tmpItem.recvAt.ToString("M/d HH:mm") & " by " & tmpItem.mailSender
        TBMailBody.Text = tmpItem.caption
        ' Panoramas are shown in the browser control: avtlib.SavePPPL is given the file name, its
        ' path and the path from avtlib.getTemViewerPath, and the browser then navigates to that
        ' path.
        If tmpItem.type = avtlib.TYPE_TENQ Then
            WBView.Visible = True
            PBView.Visible = False
            ' このハンドラは何を選択していても走るため、
            ' ファイルが異なる場合にのみ更新する
            If lastTenQPath <> itemPath Then
                ' lastTenQPath is not cleared when a picture is shown, so going back to the same
                ' panorama keeps the page already loaded in WBView.
                lastTenQPath = itemPath
                avtlib.SavePPPL(Path.GetFileName(tmpItem.filePath), itemPath, avtlib.getTemViewerPath)
                WBView.Navigate(avtlib.getTemViewerPath)
            End If
        Else
            WBView.Visible = False
            PBView.Visible = True
            curPictPath = itemPath
            PBView.Load(itemPath)
        End If
    End Sub

    Private Sub PBView_Click(sender As Object, e As EventArgs) Handles PBView.Click

    End Sub

    Private Sub PBView_DoubleClick(sender As Object, e As EventArgs) Handles PBView.DoubleClick
        If File.Exists(curPictPath) Then
            ' The path is quoted so folders with spaces reach explorer as one argument; explorer
            ' opens the file with its associated program.
            Shell("explorer """ & curPictPath & """")
        End If
    End Sub

    ''' <summary>
    ''' Start button: makes sure the work and HTML folders exist, offering to create each; declining
    ''' or a failed create returns without connecting.
    ''' </summary>
    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        If Not Directory.Exists(TBWorkDir.Text) Then
            If MessageBox.Show("次のフォルダは存在しません。作成しますか？" & vbCr & TBWorkDir.Text, "確認", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
                Try
                    Directory.CreateDirectory(TBWorkDir.Text)
                Catch ex As Exception
                    MessageBox.Show("フォルダを作成できませんでした：" & ex.Message, "失敗", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Return
                End Try
            Else
                Return

            End If
        End If

        If Not Directory.Exists(TBHtmlDest.Text) Then
            If MessageBox.Show("次のフォルダは存在しません。作成しますか？" & vbCr & TBHtmlDest.Text, "確認", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
                Try
                    Directory.CreateDirectory(TBHtmlDest.Text)
                Catch ex As Exception
                    MessageBox.Show("フォルダを作成できませんでした：" & ex.Message, "失敗", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Return
                End Try
            Else
                Return
            End If
        End If


        ' Loads every message folder already saved by earlier runs before the first receive.
        nextFileDir()
        ' The task is not awaited, so the handler returns at once and receiveMailsAsync sets the
        ' screen state when the receive completes. Since the timer is still off here, an error on
        ' this first attempt leads straight to the disconnected state.
        Dim t1 = receiveMailsAsync()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        setCtrlVsbl(Not PNCtrl.Visible)
    End Sub

    ''' <summary>
    ''' Shows or hides the control panel and its splitter together and updates Button3's arrow to
    ''' match.
    ''' </summary>
    Private Sub setCtrlVsbl(ByVal flg As Boolean)
        If flg Then
            Button3.Text = "▼"
        Else
            Button3.Text = "▲"
        End If
        PNCtrl.Visible = flg
        Splitter1.Visible = flg
    End Sub


    ''' <summary>
    ''' Turns each JPEG or PNG attachment of a saved message folder into one viewer item, adds it to
    ''' fileList and the list box, and writes its HTML page; other attachment types are ignored, and
    ''' several pictures in one message become several items sharing the same subject and text.
    ''' </summary>
    Private Sub putDir(ByVal dirPath As String)
        Dim attachList As List(Of String)
        ' 受信が途中で失敗したフォルダには attachments がないため、飛ばす
        If Not File.Exists(dirPath & "\attachments") Then
            Return
        End If
        attachList = file2List(dirPath & "\attachments")
        For i = 0 To attachList.Count - 1
            ' GDI+ (Mono) は \ 区切りのパスを開けないため、フルパスにしておく
            Dim filePath = Path.GetFullPath(dirPath & "\files\" & attachList(i))
            If File.Exists(filePath) Then
                If Path.GetExtension(filePath).ToLower = ".jpg" Or Path.GetExtension(filePath).ToLower = ".jpeg" Or Path.GetExtension(filePath).ToLower = ".png" Then

                    Dim newItem As New avtlib.itemBean
                    newItem.filePath = filePath
                    newItem.title = file2Str(dirPath & "\subject")
                    newItem.caption = file2Str(dirPath & "\text", False)
                    newItem.mailSender = file2Str(dirPath & "\from")
                    Dim recvTime As DateTime = DateTime.Parse(file2Str(dirPath & "\date"))
                    newItem.recvAt = recvTime
                    ' When the subject starts with this prefix, every numbered folder is scanned
                    ' for a message whose subject starts with the rest of it and whose sender
                    ' contains this sender; the last such folder found supplies the title and
                    ' caption.
                    Dim reduceCaption As String = "(添付ファイル無害化) "
                    If avtlib.beginWith(newItem.title, reduceCaption) Then
                        Dim itemTitle = newItem.title.Substring(reduceCaption.Length)
                        Dim curReduced As avtlib.itemBean = Nothing
                        Dim j As Long = 0
                        ' The scan stops at the first missing folder number, so folders after a
                        ' gap are not examined.
                        While Directory.Exists(getWorkDir() & "\" & j)
                            Dim tmpItem As avtlib.itemBean = New avtlib.itemBean
                            tmpItem.title = file2Str(getWorkDir() & "\" & j & "\subject")
                            tmpItem.caption = file2Str(getWorkDir() & "\" & j & "\text", False)
                            tmpItem.mailSender = file2Str(getWorkDir() & "\" & j & "\from")
                            If avtlib.beginWith(tmpItem.title, itemTitle) Then
                                If Not tmpItem.mailSender.IndexOf(newItem.mailSender) < 0 Then
                                    curReduced = tmpItem
                                End If
                            End If
                            j += 1
                        End While
                        If Not IsNothing(curReduced) Then
                            newItem.title = curReduced.title
                            newItem.caption = curReduced.caption
                            ' Everything up to and including this marker line is cut from the
                            ' borrowed caption; if the marker is absent the caption is kept whole.
                            Dim removedPart = "－－－－－－情報システム課からのお知らせ／ここまで－－－－－－－－－－－－" & Environment.NewLine
                            Dim tmpIdx = newItem.caption.IndexOf(removedPart)
                            If Not tmpIdx < 0 Then
                                newItem.caption = newItem.caption.Substring(tmpIdx + removedPart.Length)
                            End If
                            newItem.listLabel = curReduced.listLabel
                        End If


                    End If
                    ' The list label is rebuilt here from the receive time and the possibly
                    ' replaced title.
                    newItem.listLabel = recvTime.ToString("MM/dd HH:mm") & " 「" & newItem.title & "」 by " & file2Str(dirPath & "\from", True)

                    Dim picSize = avtlib.pictureSize(newItem.filePath)
                    ' Classified as a panorama only when X is exactly twice Y and X is at least
                    ' 1024. Example: 4096 by 2048 becomes TYPE_TENQ; 1000 by 500 and 4000 by 2001
                    ' become TYPE_PICTURE.
                    If picSize.Y * 2 = picSize.X And picSize.X >= 1024 Then
                        newItem.type = avtlib.TYPE_TENQ
                        newItem.listLabel = "[天球]" & newItem.listLabel
                    Else
                        newItem.type = avtlib.TYPE_PICTURE
                        newItem.listLabel = "[写真]" & newItem.listLabel
                    End If
                    ' Appending to fileList while inserting at the top of LBItems keeps the
                    ' mirrored order the selection handler relies on; the new item's index is also
                    ' its HTML folder number.
                    fileList.Add(newItem)
                    LBItems.Items.Insert(0, newItem.listLabel)
                    createContentsPage(fileList.Count - 1, TBHtmlDest.Text)
                    ' The whole menu is rewritten for every item, so its cost grows with the
                    ' number of items.
                    createMenuPage(TBHtmlDest.Text)
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Writes files\menu.html listing all items newest first, each linking to i\index.html relative
    ''' to the files folder, which is the page createContentsPage writes, and opening it in the
    ''' index page's mainview frame.
    ''' </summary>
    Private Sub createMenuPage(ByVal destDir As String)
        Directory.CreateDirectory(destDir & "\files")
        Dim bufList As New List(Of String)
        bufList.Add("<!DOCTYPE html>")
        bufList.Add("<html lang=""ja"">")
        bufList.Add("    <head>")
        bufList.Add("        <meta charset=""UTF-8"">")
        ' The 30-second refresh lets a browser that keeps the page open pick up newly received
        ' items.
        bufList.Add("        <meta http-equiv=""refresh"" content=""30"">")
        bufList.Add("        <link rel=""stylesheet"" href=""avtrel.css"">")
        bufList.Add("        <title>遠隔臨場 ブラウザ版 メニュー</title>")
        bufList.Add("    </head>")
        bufList.Add("    <body>")
        bufList.Add("        <div class=""LAYOUT wrapper"">")
        bufList.Add("            <div class=""LAYOUT titlebar"">")
        bufList.Add("            受信済みファイル")
        bufList.Add("            </div>")
        bufList.Add("            ")
        For i As Long = fileList.Count - 1 To 0 Step -1
            bufList.Add("            <a href=""" & i & "\index.html"" target=""mainview"">")
            bufList.Add("                <div class=""LAYOUT menuItem"">")
            ' Labels come from mail subjects and senders, so they go through
            ' avtlib.sanitizeForHtml before being embedded.
            bufList.Add("                    <p>" & avtlib.sanitizeForHtml(fileList(i).listLabel) & "</p>")
            bufList.Add("                </div>")
            bufList.Add("            </a>")
            bufList.Add("            ")
        Next
        bufList.Add("        </div>")
        bufList.Add("    </body>")
        bufList.Add("</html>")
        str2File(String.Join(vbCrLf, bufList), destDir & "\files\menu.html")

    End Sub

    ''' <summary>
    ''' Writes the top page, which loads the menu into the menubar frame and leaves mainview blank
    ''' until a menu link targets it by name.
    ''' </summary>
    Private Sub createIndexPage(ByVal destDir As String)
        Directory.CreateDirectory(destDir)
        Dim bufList As New List(Of String)
        bufList.Add("<!DOCTYPE html>")
        bufList.Add("<html lang=""ja"">")
        bufList.Add("    <head>")
        bufList.Add("        <meta charset=""UTF-8"">")
        bufList.Add("        <link rel=""stylesheet"" href=""files/avtrel.css"">")
        bufList.Add("        <title>遠隔臨場 ブラウザ版</title>")
        bufList.Add("    </head>")
        bufList.Add("")
        bufList.Add("    <body>")
        bufList.Add("        <div class=""LAYOUT wrapper"">")
        bufList.Add("            <div class=""LAYOUT topbar"">")
        bufList.Add("            遠隔臨場 ブラウザ版")
        bufList.Add("            </div>")
        bufList.Add("            <div class=""LAYOUT contents"">")
        bufList.Add("                <div class=""LAYOUT sidebar"">")
        bufList.Add("                    <iframe title=""menubar"" name=""menubar"" src=""files/menu.html""></iframe>")
        bufList.Add("                </div>")
        bufList.Add("                <div class=""LAYOUT mainView"">")
        bufList.Add("                    <iframe title=""mainview"" name=""mainview"" src=""about:blank""></iframe>")
        bufList.Add("                </div>")
        bufList.Add("                <div class=""LAYOUT clearBlock""></div>")
        bufList.Add("            </div>")
        bufList.Add("")
        bufList.Add("        </div>")
        bufList.Add("    </body>")
        bufList.Add("</html>")
        str2File(String.Join(vbCrLf, bufList), destDir & "\index.html")
    End Sub

    ''' <summary>
    ''' files\idx is the folder that the menu's idx\index.html link points to.
    ''' </summary>
    Private Sub createContentsPage(ByVal idx As Long, ByVal destDir As String)
        createContentsPageImpl(fileList(idx), destDir & "\files\" & idx)
    End Sub

    ''' <summary>
    ''' Writes one item's page into its own folder; the stylesheet is referenced as ../avtrel.css
    ''' because the page sits one level below files.
    ''' </summary>
    Private Sub createContentsPageImpl(ByVal tmpItem As avtlib.itemBean, ByVal destDir As String)
        Directory.CreateDirectory(destDir)
        Dim bufList As New List(Of String)
        bufList.Add("<!DOCTYPE html>")
        bufList.Add("<html lang=""ja"">")
        bufList.Add("    <head>")
        bufList.Add("        <meta charset=""UTF-8"">")
        bufList.Add("        <link rel=""stylesheet"" href=""../avtrel.css"">")
        bufList.Add("        <title>" & avtlib.sanitizeForHtml(tmpItem.title & " (" & Path.GetFileName(tmpItem.filePath) & ") " & tmpItem.recvAt.ToString("M/d HH:mm") & " by " & tmpItem.mailSender) & "</title>")
        bufList.Add("    </head>")
        bufList.Add("    <body>")
        bufList.Add("        <div class=""LAYOUT wrapper"">")
        bufList.Add("            <div class=""LAYOUT titlebar"">")
        bufList.Add("            " & avtlib.sanitizeForHtml(tmpItem.title & " (" & Path.GetFileName(tmpItem.filePath) & ") " & tmpItem.recvAt.ToString("M/d HH:mm") & " by " & tmpItem.mailSender))
        bufList.Add("            </div>")
        bufList.Add("            <div class=""LAYOUT contents"">")
        ' For a panorama the viewer page is generated by avtlib.SavePPPL next to index.html, named
        ' after the picture plus .html, and embedded in an iframe; other pictures are copied
        ' beside the page and shown 640 pixels wide, linking to the full-size file.
        If tmpItem.type = avtlib.TYPE_TENQ Then
            avtlib.SavePPPL(Path.GetFileName(tmpItem.filePath), tmpItem.filePath, destDir & "\" & Path.GetFileName(tmpItem.filePath) & ".html")
            bufList.Add("                <div class=""LAYOUT avtContents"">")
            bufList.Add("                    <iframe title=""mainItem"" name=""mainItem"" src=""" & Path.GetFileName(tmpItem.filePath) & ".html""></iframe>")
            bufList.Add("                </div>")
            bufList.Add("                <div class=""LAYOUT avtFooter"">")
            bufList.Add("                    <p>")
            bufList.Add(avtlib.sanitizeForHtml(tmpItem.caption))
            bufList.Add("                    </p>")
            bufList.Add("                </div>")

        Else
            FileCopy(tmpItem.filePath, destDir & "\" & Path.GetFileName(tmpItem.filePath))
            bufList.Add("                <div class=""LAYOUT"">")
            bufList.Add("                    <p>")
            bufList.Add("                        <a href=""" & Path.GetFileName(tmpItem.filePath) & """ target=""_blank"">")
            bufList.Add("                            <img src=""" & Path.GetFileName(tmpItem.filePath) & """ width=""640px"">")
            bufList.Add("                        </a>")
            bufList.Add("                    </p>")
            bufList.Add("                    <p>")
            bufList.Add(avtlib.sanitizeForHtml(tmpItem.caption))
            bufList.Add("                    </p>")
            bufList.Add("                </div>")
        End If
        bufList.Add("            </div>")
        bufList.Add("        </div>")
        bufList.Add("    </body>")
        bufList.Add("</html>")
        str2File(String.Join(vbCrLf, bufList), destDir & "\index.html")
    End Sub

    ''' <summary>
    ''' Writes the stylesheet from the application resources to files\avtrel.css, the file all three
    ''' page kinds reference through their own relative paths.
    ''' </summary>
    Private Sub createCssFile(ByVal destDir As String)
        Directory.CreateDirectory(destDir & "\files")
        Dim destFile = New StreamWriter(destDir & "\files\avtrel.css")
        destFile.Write(My.Resources.avtrelCss)
        destFile.Close()

    End Sub

    ''' <summary>
    ''' Polls the server on each tick; a tick arriving while a receive is still running is turned
    ''' away by the connectedNow check.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Dim t1 = receiveMailsAsync()
    End Sub

    Private Sub BTDisconnect_Click(sender As Object, e As EventArgs) Handles BTDisconnect.Click
        setScreenDisconnected()
    End Sub

    ''' <summary>
    ''' SSL on connect and STARTTLS exclude each other: checking SSL clears and disables STARTTLS,
    ''' unchecking re-enables it but leaves it unchecked.
    ''' </summary>
    Private Sub CBSsl_CheckedChanged(sender As Object, e As EventArgs) Handles CBSsl.CheckedChanged
        CBStls.Checked = False
        CBStls.Enabled = Not CBSsl.Checked
    End Sub

    ''' <summary>
    ''' Saves the current settings under the same key Form1_Load reads; the password box is not
    ''' stored.
    ''' </summary>
    Private Sub MainForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        Dim rkey = My.Computer.Registry.CurrentUser.CreateSubKey("SOFTWARE\SolteVio\RemoTe")
        rkey.SetValue("recentServer", TBSvr.Text, RegistryValueKind.String)
        rkey.SetValue("recentUser", TBUser.Text, RegistryValueKind.String)
        rkey.SetValue("recentWorkDir", TBWorkDir.Text, RegistryValueKind.String)
        rkey.SetValue("recentHtmlDest", TBHtmlDest.Text, RegistryValueKind.String)
        rkey.SetValue("recentPort", CInt(Int(SEPort.Value)), RegistryValueKind.DWord)
        rkey.SetValue("recentSSLEnabled", CBSsl.Checked.ToString, RegistryValueKind.String)
        rkey.SetValue("recentSTLSEnabled", CBStls.Checked.ToString, RegistryValueKind.String)
        rkey.Close()

    End Sub

    ''' <summary>
    ''' Maps the receive result to a screen state. After an error, polling continues and retries
    ''' only when auto-abort is unchecked and polling was already running; otherwise the session is
    ''' stopped.
    ''' </summary>
    Private Async Function receiveMailsAsync() As Task
        Dim result As Integer = Await receiveMailsImpAsync()
        If result = CS_Clear Then
            setScreenConnected()
        ElseIf result = CS_NowInUse Then
            setScreenInUse()
        Else
            If Not CBAutoAbort.Checked And Timer1.Enabled Then
                setScreenConnectError()
            Else
                setScreenDisconnected()
            End If
        End If
    End Function

    ''' <summary>
    ''' The flag is set before the first Await, so a tick arriving while this call is suspended sees
    ''' it set.
    ''' </summary>
    Private Async Function receiveMailsImpAsync() As Task(Of Integer)
        If connectedNow Then
            writeLog("まだ前回の接続による通信中のため新着メールチェックをスキップします")
            Return CS_NowInUse
        End If
        connectedNow = True
        Dim client As New Pop3Client()
        ' The timeout is in milliseconds, so each POP3 operation may wait up to 30 seconds.
        client.Timeout = 30000
        Try
            writeLog("サーバーに接続しています。")
            Dim sslOpt As SecureSocketOptions
            If CBSsl.Checked Then
                sslOpt = SecureSocketOptions.SslOnConnect
            ElseIf CBStls.Checked Then
                sslOpt = SecureSocketOptions.StartTls
            Else
                sslOpt = SecureSocketOptions.None
            End If
            Await client.ConnectAsync(TBSvr.Text, Convert.ToInt32(SEPort.Value), sslOpt)
            writeLog("認証しています。")
            Await client.AuthenticateAsync(TBUser.Text, TBPassword.Text)
        Catch ex As AuthenticationException
            writeLog("サーバーに接続できませんでした：認証に失敗しました。")
            client.Dispose()
            connectedNow = False
            Return CS_Error
        Catch ex As Exception
            writeLog("サーバーに接続できませんでした：" & ex.Message)
            client.Dispose()
            connectedNow = False
            Return CS_Error
        End Try
        writeLog("サーバーに接続しました。メール件数：" & client.Count)
        If skipNum > 0 Then
            writeLog("前回までに処理できなかった" & skipNum & "件目までのメールは無視します")
        End If
        ' When skipNum is at least the message count the loop runs zero times.
        For i As Long = skipNum To client.Count - 1
            writeLog((i + 1) & "件目のメールを受信します。")
            Try
                ' A message is marked for deletion only after putMes has saved it, so a message
                ' that fails stays on the server and is counted in skipNum instead.
                Dim mes As MimeMessage = Await client.GetMessageAsync(CInt(i))
                putMes(mes)
                Await client.DeleteMessageAsync(CInt(i))
                writeLog("...メールは正常に処理されました。")
            Catch ex As Exception
                writeLog("...処理できませんでした：" & ex.Message)
                skipNum += 1
            End Try
        Next
        ' Passing True sends QUIT, which is when the POP3 server carries out the deletions marked
        ' in this session.
        Await client.DisconnectAsync(True)
        client.Dispose()
        writeLog("サーバーとの接続を切断しました。")
        connectedNow = False
        ' Loads the folders written during this session into fileList, the list box and the HTML
        ' pages.
        nextFileDir()
        If latestCnt < fileList.Count Then
            latestCnt = fileList.Count
            ' Position 0 is the newest item; setting it raises SelectedIndexChanged, which
            ' displays that item.
            If CBMoveToLatest.Checked Then
                LBItems.SelectedIndex = 0
            End If
        End If
        Return CS_Clear
    End Function

End Class
