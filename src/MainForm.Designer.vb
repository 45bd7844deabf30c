<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.TBSvr = New System.Windows.Forms.TextBox()
        Me.TBUser = New System.Windows.Forms.TextBox()
        Me.TBPassword = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.SEPort = New System.Windows.Forms.NumericUpDown()
        Me.TBLog = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TBWorkDir = New System.Windows.Forms.TextBox()
        Me.GBSettings = New System.Windows.Forms.GroupBox()
        Me.CBStls = New System.Windows.Forms.CheckBox()
        Me.TBHtmlDest = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.CBSsl = New System.Windows.Forms.CheckBox()
        Me.CBMoveToLatest = New System.Windows.Forms.CheckBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PNDlNow = New System.Windows.Forms.Panel()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.PNComError = New System.Windows.Forms.Panel()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.PNConnected = New System.Windows.Forms.Panel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PNCtrl = New System.Windows.Forms.Panel()
        Me.CBAutoAbort = New System.Windows.Forms.CheckBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.BTDisconnect = New System.Windows.Forms.Button()
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.LBItems = New System.Windows.Forms.ListBox()
        Me.Splitter2 = New System.Windows.Forms.Splitter()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.LBSbj = New System.Windows.Forms.Label()
        Me.WBView = New System.Windows.Forms.WebBrowser()
        Me.PBView = New System.Windows.Forms.PictureBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.TBMailBody = New System.Windows.Forms.TextBox()
        Me.Splitter3 = New System.Windows.Forms.Splitter()
        CType(Me.SEPort, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GBSettings.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.PNDlNow.SuspendLayout()
        Me.PNComError.SuspendLayout()
        Me.PNConnected.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PNCtrl.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        CType(Me.PBView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TBSvr
        '
        Me.TBSvr.Location = New System.Drawing.Point(72, 24)
        Me.TBSvr.Name = "TBSvr"
        Me.TBSvr.Size = New System.Drawing.Size(208, 19)
        Me.TBSvr.TabIndex = 0
        '
        'TBUser
        '
        Me.TBUser.Location = New System.Drawing.Point(72, 72)
        Me.TBUser.Name = "TBUser"
        Me.TBUser.Size = New System.Drawing.Size(208, 19)
        Me.TBUser.TabIndex = 2
        '
        'TBPassword
        '
        Me.TBPassword.Location = New System.Drawing.Point(72, 96)
        Me.TBPassword.Name = "TBPassword"
        Me.TBPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TBPassword.Size = New System.Drawing.Size(208, 19)
        Me.TBPassword.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(16, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(38, 12)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Server"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(16, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(26, 12)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Port"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(16, 72)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(29, 12)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "User"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(16, 96)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(54, 12)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Password"
        '
        'SEPort
        '
        Me.SEPort.Location = New System.Drawing.Point(72, 48)
        Me.SEPort.Maximum = New Decimal(New Integer() {16384, 0, 0, 0})
        Me.SEPort.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SEPort.Name = "SEPort"
        Me.SEPort.Size = New System.Drawing.Size(80, 19)
        Me.SEPort.TabIndex = 8
        Me.SEPort.Value = New Decimal(New Integer() {995, 0, 0, 0})
        '
        'TBLog
        '
        Me.TBLog.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TBLog.Location = New System.Drawing.Point(416, 32)
        Me.TBLog.Multiline = True
        Me.TBLog.Name = "TBLog"
        Me.TBLog.ReadOnly = True
        Me.TBLog.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TBLog.Size = New System.Drawing.Size(712, 174)
        Me.TBLog.TabIndex = 10
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(16, 120)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(91, 12)
        Me.Label5.TabIndex = 13
        Me.Label5.Text = "データの保存場所"
        '
        'TBWorkDir
        '
        Me.TBWorkDir.Location = New System.Drawing.Point(72, 136)
        Me.TBWorkDir.Name = "TBWorkDir"
        Me.TBWorkDir.Size = New System.Drawing.Size(208, 19)
        Me.TBWorkDir.TabIndex = 12
        '
        'GBSettings
        '
        Me.GBSettings.Controls.Add(Me.CBStls)
        Me.GBSettings.Controls.Add(Me.TBHtmlDest)
        Me.GBSettings.Controls.Add(Me.Label9)
        Me.GBSettings.Controls.Add(Me.CBSsl)
        Me.GBSettings.Controls.Add(Me.TBSvr)
        Me.GBSettings.Controls.Add(Me.Label5)
        Me.GBSettings.Controls.Add(Me.TBUser)
        Me.GBSettings.Controls.Add(Me.TBWorkDir)
        Me.GBSettings.Controls.Add(Me.TBPassword)
        Me.GBSettings.Controls.Add(Me.Label1)
        Me.GBSettings.Controls.Add(Me.Label2)
        Me.GBSettings.Controls.Add(Me.Label3)
        Me.GBSettings.Controls.Add(Me.SEPort)
        Me.GBSettings.Controls.Add(Me.Label4)
        Me.GBSettings.Location = New System.Drawing.Point(8, 8)
        Me.GBSettings.Name = "GBSettings"
        Me.GBSettings.Size = New System.Drawing.Size(288, 200)
        Me.GBSettings.TabIndex = 14
        Me.GBSettings.TabStop = False
        Me.GBSettings.Text = "設定"
        '
        'CBStls
        '
        Me.CBStls.AutoSize = True
        Me.CBStls.Location = New System.Drawing.Point(216, 48)
        Me.CBStls.Name = "CBStls"
        Me.CBStls.Size = New System.Drawing.Size(51, 16)
        Me.CBStls.TabIndex = 18
        Me.CBStls.Text = "STLS"
        Me.CBStls.UseVisualStyleBackColor = True
        '
        'TBHtmlDest
        '
        Me.TBHtmlDest.Location = New System.Drawing.Point(72, 176)
        Me.TBHtmlDest.Name = "TBHtmlDest"
        Me.TBHtmlDest.Size = New System.Drawing.Size(208, 19)
        Me.TBHtmlDest.TabIndex = 17
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(16, 160)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(111, 12)
        Me.Label9.TabIndex = 17
        Me.Label9.Text = "ブラウザ版の出力場所"
        '
        'CBSsl
        '
        Me.CBSsl.AutoSize = True
        Me.CBSsl.Checked = True
        Me.CBSsl.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CBSsl.Location = New System.Drawing.Point(160, 48)
        Me.CBSsl.Name = "CBSsl"
        Me.CBSsl.Size = New System.Drawing.Size(44, 16)
        Me.CBSsl.TabIndex = 16
        Me.CBSsl.Text = "SSL"
        Me.CBSsl.UseVisualStyleBackColor = True
        '
        'CBMoveToLatest
        '
        Me.CBMoveToLatest.Location = New System.Drawing.Point(304, 80)
        Me.CBMoveToLatest.Name = "CBMoveToLatest"
        Me.CBMoveToLatest.Size = New System.Drawing.Size(112, 40)
        Me.CBMoveToLatest.TabIndex = 15
        Me.CBMoveToLatest.Text = "新着ファイルを" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "自動表示"
        Me.CBMoveToLatest.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CBMoveToLatest.UseVisualStyleBackColor = False
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button2.Location = New System.Drawing.Point(304, 176)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(48, 32)
        Me.Button2.TabIndex = 14
        Me.Button2.Text = "開始"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.PNDlNow)
        Me.Panel1.Controls.Add(Me.PNComError)
        Me.Panel1.Controls.Add(Me.PNConnected)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1136, 48)
        Me.Panel1.TabIndex = 15
        '
        'PNDlNow
        '
        Me.PNDlNow.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PNDlNow.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PNDlNow.Controls.Add(Me.Label12)
        Me.PNDlNow.Dock = System.Windows.Forms.DockStyle.Right
        Me.PNDlNow.Location = New System.Drawing.Point(748, 0)
        Me.PNDlNow.Name = "PNDlNow"
        Me.PNDlNow.Size = New System.Drawing.Size(128, 44)
        Me.PNDlNow.TabIndex = 5
        Me.PNDlNow.Visible = False
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label12.Location = New System.Drawing.Point(0, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(128, 40)
        Me.Label12.TabIndex = 2
        Me.Label12.Text = "通信中"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PNComError
        '
        Me.PNComError.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PNComError.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PNComError.Controls.Add(Me.Label11)
        Me.PNComError.Dock = System.Windows.Forms.DockStyle.Right
        Me.PNComError.Location = New System.Drawing.Point(876, 0)
        Me.PNComError.Name = "PNComError"
        Me.PNComError.Size = New System.Drawing.Size(128, 44)
        Me.PNComError.TabIndex = 4
        Me.PNComError.Visible = False
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label11.Location = New System.Drawing.Point(0, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(128, 40)
        Me.Label11.TabIndex = 2
        Me.Label11.Text = "通信不良"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PNConnected
        '
        Me.PNConnected.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PNConnected.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PNConnected.Controls.Add(Me.Label7)
        Me.PNConnected.Dock = System.Windows.Forms.DockStyle.Right
        Me.PNConnected.Location = New System.Drawing.Point(1004, 0)
        Me.PNConnected.Name = "PNConnected"
        Me.PNConnected.Size = New System.Drawing.Size(128, 44)
        Me.PNConnected.TabIndex = 3
        Me.PNConnected.Visible = False
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label7.Location = New System.Drawing.Point(0, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(128, 40)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "接続OK"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PictureBox1
        '
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Left
        Me.PictureBox1.Image = Global.RemoTe.My.Resources.Resources.remoteLogo481
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(144, 44)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'PNCtrl
        '
        Me.PNCtrl.Controls.Add(Me.CBAutoAbort)
        Me.PNCtrl.Controls.Add(Me.Label10)
        Me.PNCtrl.Controls.Add(Me.BTDisconnect)
        Me.PNCtrl.Controls.Add(Me.CBMoveToLatest)
        Me.PNCtrl.Controls.Add(Me.TBLog)
        Me.PNCtrl.Controls.Add(Me.GBSettings)
        Me.PNCtrl.Controls.Add(Me.Button2)
        Me.PNCtrl.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PNCtrl.Location = New System.Drawing.Point(0, 345)
        Me.PNCtrl.Name = "PNCtrl"
        Me.PNCtrl.Size = New System.Drawing.Size(1136, 216)
        Me.PNCtrl.TabIndex = 16
        '
        'CBAutoAbort
        '
        Me.CBAutoAbort.Location = New System.Drawing.Point(304, 128)
        Me.CBAutoAbort.Name = "CBAutoAbort"
        Me.CBAutoAbort.Size = New System.Drawing.Size(112, 40)
        Me.CBAutoAbort.TabIndex = 20
        Me.CBAutoAbort.Text = "通信不良時" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "自動停止"
        Me.CBAutoAbort.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CBAutoAbort.UseVisualStyleBackColor = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(416, 16)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(23, 12)
        Me.Label10.TabIndex = 19
        Me.Label10.Text = "ログ"
        '
        'BTDisconnect
        '
        Me.BTDisconnect.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BTDisconnect.Location = New System.Drawing.Point(360, 176)
        Me.BTDisconnect.Name = "BTDisconnect"
        Me.BTDisconnect.Size = New System.Drawing.Size(48, 32)
        Me.BTDisconnect.TabIndex = 18
        Me.BTDisconnect.Text = "停止"
        Me.BTDisconnect.UseVisualStyleBackColor = True
        '
        'Splitter1
        '
        Me.Splitter1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Splitter1.Location = New System.Drawing.Point(0, 337)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(1136, 8)
        Me.Splitter1.TabIndex = 17
        Me.Splitter1.TabStop = False
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.Label8)
        Me.Panel3.Controls.Add(Me.LBItems)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel3.Location = New System.Drawing.Point(0, 48)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(320, 266)
        Me.Panel3.TabIndex = 18
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label8.Location = New System.Drawing.Point(8, 16)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(107, 15)
        Me.Label8.TabIndex = 5
        Me.Label8.Text = "受信済みの映像"
        '
        'LBItems
        '
        Me.LBItems.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.LBItems.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LBItems.FormattingEnabled = True
        Me.LBItems.ItemHeight = 15
        Me.LBItems.Location = New System.Drawing.Point(8, 40)
        Me.LBItems.Name = "LBItems"
        Me.LBItems.ScrollAlwaysVisible = True
        Me.LBItems.Size = New System.Drawing.Size(304, 199)
        Me.LBItems.TabIndex = 0
        '
        'Splitter2
        '
        Me.Splitter2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Splitter2.Location = New System.Drawing.Point(320, 48)
        Me.Splitter2.Name = "Splitter2"
        Me.Splitter2.Size = New System.Drawing.Size(8, 266)
        Me.Splitter2.TabIndex = 19
        Me.Splitter2.TabStop = False
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.LBSbj)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel4.Location = New System.Drawing.Point(328, 48)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(808, 32)
        Me.Panel4.TabIndex = 20
        '
        'LBSbj
        '
        Me.LBSbj.Location = New System.Drawing.Point(8, 8)
        Me.LBSbj.Name = "LBSbj"
        Me.LBSbj.Size = New System.Drawing.Size(856, 16)
        Me.LBSbj.TabIndex = 0
        '
        'WBView
        '
        Me.WBView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WBView.Location = New System.Drawing.Point(328, 80)
        Me.WBView.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WBView.Name = "WBView"
        Me.WBView.Size = New System.Drawing.Size(808, 170)
        Me.WBView.TabIndex = 21
        '
        'PBView
        '
        Me.PBView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PBView.Location = New System.Drawing.Point(328, 80)
        Me.PBView.Name = "PBView"
        Me.PBView.Size = New System.Drawing.Size(808, 170)
        Me.PBView.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PBView.TabIndex = 22
        Me.PBView.TabStop = False
        '
        'Button3
        '
        Me.Button3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Button3.Location = New System.Drawing.Point(0, 314)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(1136, 23)
        Me.Button3.TabIndex = 23
        Me.Button3.Text = "▼"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Timer1
        '
        Me.Timer1.Interval = 60000
        '
        'TBMailBody
        '
        Me.TBMailBody.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TBMailBody.Location = New System.Drawing.Point(328, 258)
        Me.TBMailBody.Multiline = True
        Me.TBMailBody.Name = "TBMailBody"
        Me.TBMailBody.ReadOnly = True
        Me.TBMailBody.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TBMailBody.Size = New System.Drawing.Size(808, 56)
        Me.TBMailBody.TabIndex = 24
        '
        'Splitter3
        '
        Me.Splitter3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Splitter3.Cursor = System.Windows.Forms.Cursors.HSplit
        Me.Splitter3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Splitter3.Location = New System.Drawing.Point(328, 250)
        Me.Splitter3.Name = "Splitter3"
        Me.Splitter3.Size = New System.Drawing.Size(808, 8)
        Me.Splitter3.TabIndex = 25
        Me.Splitter3.TabStop = False
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1136, 561)
        Me.Controls.Add(Me.PBView)
        Me.Controls.Add(Me.WBView)
        Me.Controls.Add(Me.Splitter3)
        Me.Controls.Add(Me.TBMailBody)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Splitter2)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.PNCtrl)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "MainForm"
        Me.Text = "RemoTe"
        CType(Me.SEPort, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GBSettings.ResumeLayout(False)
        Me.GBSettings.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.PNDlNow.ResumeLayout(False)
        Me.PNComError.ResumeLayout(False)
        Me.PNConnected.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PNCtrl.ResumeLayout(False)
        Me.PNCtrl.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        CType(Me.PBView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TBSvr As System.Windows.Forms.TextBox
    Friend WithEvents TBUser As System.Windows.Forms.TextBox
    Friend WithEvents TBPassword As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents SEPort As System.Windows.Forms.NumericUpDown
    Friend WithEvents TBLog As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TBWorkDir As System.Windows.Forms.TextBox
    Friend WithEvents GBSettings As System.Windows.Forms.GroupBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents PNCtrl As System.Windows.Forms.Panel
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Splitter2 As System.Windows.Forms.Splitter
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents LBSbj As System.Windows.Forms.Label
    Friend WithEvents WBView As System.Windows.Forms.WebBrowser
    Friend WithEvents LBItems As System.Windows.Forms.ListBox
    Friend WithEvents PBView As System.Windows.Forms.PictureBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents CBMoveToLatest As System.Windows.Forms.CheckBox
    Friend WithEvents CBSsl As System.Windows.Forms.CheckBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PNConnected As System.Windows.Forms.Panel
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TBMailBody As System.Windows.Forms.TextBox
    Friend WithEvents Splitter3 As System.Windows.Forms.Splitter
    Friend WithEvents TBHtmlDest As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents BTDisconnect As System.Windows.Forms.Button
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents PNComError As System.Windows.Forms.Panel
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents CBAutoAbort As System.Windows.Forms.CheckBox
    Friend WithEvents PNDlNow As System.Windows.Forms.Panel
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents CBStls As System.Windows.Forms.CheckBox

End Class
