Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.picCam = New System.Windows.Forms.PictureBox
        Me.picImg = New System.Windows.Forms.PictureBox
        Me.picAdjust = New System.Windows.Forms.PictureBox
        Me.cmdSus = New System.Windows.Forms.Button
        Me.cmdHlt = New System.Windows.Forms.Button
        Me.cmdTest = New System.Windows.Forms.Button
        Me.trSense = New System.Windows.Forms.TrackBar
        Me.cmdStop = New System.Windows.Forms.Button
        Me.cmdWatch = New System.Windows.Forms.Button
        Me.cmdEnd = New System.Windows.Forms.Button
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.ファイルFToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ログプレビューVToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ログ印刷PToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ページプリンタ設定UToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ログクリアCToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.終了XToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ツールTToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.サーバ設定テストTToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ヘルプHToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ヘルプHToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.バージョンAToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ln12 = New System.Windows.Forms.PictureBox
        Me.ln34 = New System.Windows.Forms.PictureBox
        Me.ln41 = New System.Windows.Forms.PictureBox
        Me.ln23 = New System.Windows.Forms.PictureBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtAddr = New System.Windows.Forms.TextBox
        Me.grMail = New System.Windows.Forms.GroupBox
        Me.txtPWD = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtAcct = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtPOP3 = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtSenderAddr = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtSMTP = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.lstCam = New System.Windows.Forms.ListBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtCam = New System.Windows.Forms.TextBox
        Me.tmTest = New System.Windows.Forms.Timer(Me.components)
        Me.tmMouse = New System.Windows.Forms.Timer(Me.components)
        Me.tmIntvl = New System.Windows.Forms.Timer(Me.components)
        Me.tmWatch = New System.Windows.Forms.Timer(Me.components)
        Me.grFile = New System.Windows.Forms.GroupBox
        Me.rdKeep = New System.Windows.Forms.RadioButton
        Me.rdDispose = New System.Windows.Forms.RadioButton
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtSubject = New System.Windows.Forms.TextBox
        Me.txtContents = New System.Windows.Forms.TextBox
        Me.cmbTimer = New System.Windows.Forms.ComboBox
        Me.grAction = New System.Windows.Forms.GroupBox
        Me.rdNonRes = New System.Windows.Forms.RadioButton
        Me.rdRes = New System.Windows.Forms.RadioButton
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.grTimer = New System.Windows.Forms.GroupBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.tmReceive = New System.Windows.Forms.Timer(Me.components)
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog
        Me.PrintPreviewDialog1 = New System.Windows.Forms.PrintPreviewDialog
        Me.PageSetupDialog1 = New System.Windows.Forms.PageSetupDialog
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument
        Me.tmSend = New System.Windows.Forms.Timer(Me.components)
        Me.lnBorder = New System.Windows.Forms.PictureBox
        Me.tmSOff = New System.Windows.Forms.Timer(Me.components)
        CType(Me.picCam, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picImg, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picAdjust, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trSense, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.ln12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ln34, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ln41, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ln23, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grMail.SuspendLayout()
        Me.grFile.SuspendLayout()
        Me.grAction.SuspendLayout()
        Me.grTimer.SuspendLayout()
        CType(Me.lnBorder, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picCam
        '
        Me.picCam.BackColor = System.Drawing.Color.Gray
        Me.picCam.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picCam.Location = New System.Drawing.Point(14, 150)
        Me.picCam.Name = "picCam"
        Me.picCam.Size = New System.Drawing.Size(320, 240)
        Me.picCam.TabIndex = 0
        Me.picCam.TabStop = False
        '
        'picImg
        '
        Me.picImg.Location = New System.Drawing.Point(14, 150)
        Me.picImg.Name = "picImg"
        Me.picImg.Size = New System.Drawing.Size(320, 240)
        Me.picImg.TabIndex = 1
        Me.picImg.TabStop = False
        '
        'picAdjust
        '
        Me.picAdjust.BackColor = System.Drawing.Color.Black
        Me.picAdjust.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picAdjust.Location = New System.Drawing.Point(14, 405)
        Me.picAdjust.Name = "picAdjust"
        Me.picAdjust.Size = New System.Drawing.Size(320, 120)
        Me.picAdjust.TabIndex = 2
        Me.picAdjust.TabStop = False
        '
        'cmdSus
        '
        Me.cmdSus.Enabled = False
        Me.cmdSus.Location = New System.Drawing.Point(123, 539)
        Me.cmdSus.Name = "cmdSus"
        Me.cmdSus.Size = New System.Drawing.Size(100, 28)
        Me.cmdSus.TabIndex = 8
        Me.cmdSus.Text = "テスト中断"
        Me.ToolTip1.SetToolTip(Me.cmdSus, "テストを中断します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "テスト再開ボタンをクリックするとテストを再開します。")
        Me.cmdSus.UseVisualStyleBackColor = True
        '
        'cmdHlt
        '
        Me.cmdHlt.Enabled = False
        Me.cmdHlt.Location = New System.Drawing.Point(234, 539)
        Me.cmdHlt.Name = "cmdHlt"
        Me.cmdHlt.Size = New System.Drawing.Size(100, 28)
        Me.cmdHlt.TabIndex = 9
        Me.cmdHlt.Text = "テスト停止"
        Me.ToolTip1.SetToolTip(Me.cmdHlt, "テストを終了します。")
        Me.cmdHlt.UseVisualStyleBackColor = True
        '
        'cmdTest
        '
        Me.cmdTest.Location = New System.Drawing.Point(12, 539)
        Me.cmdTest.Name = "cmdTest"
        Me.cmdTest.Size = New System.Drawing.Size(100, 28)
        Me.cmdTest.TabIndex = 7
        Me.cmdTest.Text = "テスト開始"
        Me.ToolTip1.SetToolTip(Me.cmdTest, "カメラの感度や監視範囲の確認のために" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "プレビュー画面を表示し、テストを行います。")
        Me.cmdTest.UseVisualStyleBackColor = True
        '
        'trSense
        '
        Me.trSense.Location = New System.Drawing.Point(337, 394)
        Me.trSense.Maximum = 20
        Me.trSense.Name = "trSense"
        Me.trSense.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.trSense.RightToLeftLayout = True
        Me.trSense.Size = New System.Drawing.Size(45, 144)
        Me.trSense.TabIndex = 10
        Me.trSense.TickStyle = System.Windows.Forms.TickStyle.TopLeft
        '
        'cmdStop
        '
        Me.cmdStop.Enabled = False
        Me.cmdStop.Location = New System.Drawing.Point(526, 490)
        Me.cmdStop.Name = "cmdStop"
        Me.cmdStop.Size = New System.Drawing.Size(120, 28)
        Me.cmdStop.TabIndex = 12
        Me.cmdStop.Text = "監視停止"
        Me.ToolTip1.SetToolTip(Me.cmdStop, "監視を終了します。")
        Me.cmdStop.UseVisualStyleBackColor = True
        '
        'cmdWatch
        '
        Me.cmdWatch.Location = New System.Drawing.Point(393, 490)
        Me.cmdWatch.Name = "cmdWatch"
        Me.cmdWatch.Size = New System.Drawing.Size(120, 28)
        Me.cmdWatch.TabIndex = 11
        Me.cmdWatch.Text = "監視開始"
        Me.ToolTip1.SetToolTip(Me.cmdWatch, "監視を開始します。")
        Me.cmdWatch.UseVisualStyleBackColor = True
        '
        'cmdEnd
        '
        Me.cmdEnd.Location = New System.Drawing.Point(526, 543)
        Me.cmdEnd.Name = "cmdEnd"
        Me.cmdEnd.Size = New System.Drawing.Size(120, 28)
        Me.cmdEnd.TabIndex = 13
        Me.cmdEnd.Text = "終了"
        Me.ToolTip1.SetToolTip(Me.cmdEnd, "MySweetBabyを終了します。")
        Me.cmdEnd.UseVisualStyleBackColor = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ファイルFToolStripMenuItem, Me.ツールTToolStripMenuItem, Me.ヘルプHToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(656, 24)
        Me.MenuStrip1.TabIndex = 19
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'ファイルFToolStripMenuItem
        '
        Me.ファイルFToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ログプレビューVToolStripMenuItem, Me.ログ印刷PToolStripMenuItem, Me.ページプリンタ設定UToolStripMenuItem, Me.ログクリアCToolStripMenuItem, Me.終了XToolStripMenuItem})
        Me.ファイルFToolStripMenuItem.Name = "ファイルFToolStripMenuItem"
        Me.ファイルFToolStripMenuItem.Size = New System.Drawing.Size(66, 20)
        Me.ファイルFToolStripMenuItem.Text = "ファイル(&F)"
        '
        'ログプレビューVToolStripMenuItem
        '
        Me.ログプレビューVToolStripMenuItem.Name = "ログプレビューVToolStripMenuItem"
        Me.ログプレビューVToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
        Me.ログプレビューVToolStripMenuItem.Text = "ログプレビュー(&V)"
        '
        'ログ印刷PToolStripMenuItem
        '
        Me.ログ印刷PToolStripMenuItem.Name = "ログ印刷PToolStripMenuItem"
        Me.ログ印刷PToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
        Me.ログ印刷PToolStripMenuItem.Text = "ログ印刷(&P)"
        '
        'ページプリンタ設定UToolStripMenuItem
        '
        Me.ページプリンタ設定UToolStripMenuItem.Name = "ページプリンタ設定UToolStripMenuItem"
        Me.ページプリンタ設定UToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
        Me.ページプリンタ設定UToolStripMenuItem.Text = "ページ、プリンタ設定(&U)"
        '
        'ログクリアCToolStripMenuItem
        '
        Me.ログクリアCToolStripMenuItem.Name = "ログクリアCToolStripMenuItem"
        Me.ログクリアCToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
        Me.ログクリアCToolStripMenuItem.Text = "ログクリア(&N)"
        '
        '終了XToolStripMenuItem
        '
        Me.終了XToolStripMenuItem.Name = "終了XToolStripMenuItem"
        Me.終了XToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
        Me.終了XToolStripMenuItem.Text = "終了(&X)"
        '
        'ツールTToolStripMenuItem
        '
        Me.ツールTToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.サーバ設定テストTToolStripMenuItem})
        Me.ツールTToolStripMenuItem.Name = "ツールTToolStripMenuItem"
        Me.ツールTToolStripMenuItem.Size = New System.Drawing.Size(61, 20)
        Me.ツールTToolStripMenuItem.Text = "ツール(&T)"
        '
        'サーバ設定テストTToolStripMenuItem
        '
        Me.サーバ設定テストTToolStripMenuItem.Name = "サーバ設定テストTToolStripMenuItem"
        Me.サーバ設定テストTToolStripMenuItem.Size = New System.Drawing.Size(165, 22)
        Me.サーバ設定テストTToolStripMenuItem.Text = "サーバ設定テスト(&T)"
        '
        'ヘルプHToolStripMenuItem
        '
        Me.ヘルプHToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ヘルプHToolStripMenuItem1, Me.バージョンAToolStripMenuItem})
        Me.ヘルプHToolStripMenuItem.Name = "ヘルプHToolStripMenuItem"
        Me.ヘルプHToolStripMenuItem.Size = New System.Drawing.Size(62, 20)
        Me.ヘルプHToolStripMenuItem.Text = "ヘルプ(&H)"
        '
        'ヘルプHToolStripMenuItem1
        '
        Me.ヘルプHToolStripMenuItem1.Name = "ヘルプHToolStripMenuItem1"
        Me.ヘルプHToolStripMenuItem1.ShortcutKeys = System.Windows.Forms.Keys.F1
        Me.ヘルプHToolStripMenuItem1.Size = New System.Drawing.Size(133, 22)
        Me.ヘルプHToolStripMenuItem1.Text = "ヘルプ(&H)"
        '
        'バージョンAToolStripMenuItem
        '
        Me.バージョンAToolStripMenuItem.Name = "バージョンAToolStripMenuItem"
        Me.バージョンAToolStripMenuItem.Size = New System.Drawing.Size(133, 22)
        Me.バージョンAToolStripMenuItem.Text = "バージョン(&A)"
        '
        'ln12
        '
        Me.ln12.BackColor = System.Drawing.Color.Blue
        Me.ln12.Location = New System.Drawing.Point(78, 186)
        Me.ln12.Name = "ln12"
        Me.ln12.Size = New System.Drawing.Size(1, 144)
        Me.ln12.TabIndex = 20
        Me.ln12.TabStop = False
        '
        'ln34
        '
        Me.ln34.BackColor = System.Drawing.Color.Blue
        Me.ln34.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ln34.Location = New System.Drawing.Point(270, 186)
        Me.ln34.Name = "ln34"
        Me.ln34.Size = New System.Drawing.Size(1, 144)
        Me.ln34.TabIndex = 21
        Me.ln34.TabStop = False
        '
        'ln41
        '
        Me.ln41.BackColor = System.Drawing.Color.Blue
        Me.ln41.Location = New System.Drawing.Point(78, 186)
        Me.ln41.Name = "ln41"
        Me.ln41.Size = New System.Drawing.Size(192, 1)
        Me.ln41.TabIndex = 22
        Me.ln41.TabStop = False
        '
        'ln23
        '
        Me.ln23.BackColor = System.Drawing.Color.Blue
        Me.ln23.Location = New System.Drawing.Point(78, 329)
        Me.ln23.Name = "ln23"
        Me.ln23.Size = New System.Drawing.Size(192, 1)
        Me.ln23.TabIndex = 23
        Me.ln23.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(366, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(105, 12)
        Me.Label1.TabIndex = 24
        Me.Label1.Text = "通知先メールアドレス"
        '
        'txtAddr
        '
        Me.txtAddr.BackColor = System.Drawing.Color.White
        Me.txtAddr.Location = New System.Drawing.Point(368, 47)
        Me.txtAddr.Name = "txtAddr"
        Me.txtAddr.Size = New System.Drawing.Size(278, 19)
        Me.txtAddr.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.txtAddr, "赤ちゃんが活動し始めたことを" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "通知するメールアドレスを入力します。")
        '
        'grMail
        '
        Me.grMail.Controls.Add(Me.txtPWD)
        Me.grMail.Controls.Add(Me.Label7)
        Me.grMail.Controls.Add(Me.txtAcct)
        Me.grMail.Controls.Add(Me.Label8)
        Me.grMail.Controls.Add(Me.txtPOP3)
        Me.grMail.Controls.Add(Me.Label6)
        Me.grMail.Controls.Add(Me.txtSenderAddr)
        Me.grMail.Controls.Add(Me.Label5)
        Me.grMail.Controls.Add(Me.txtSMTP)
        Me.grMail.Controls.Add(Me.Label2)
        Me.grMail.Location = New System.Drawing.Point(388, 115)
        Me.grMail.Name = "grMail"
        Me.grMail.Size = New System.Drawing.Size(258, 217)
        Me.grMail.TabIndex = 4
        Me.grMail.TabStop = False
        Me.grMail.Text = "メール送信設定"
        '
        'txtPWD
        '
        Me.txtPWD.BackColor = System.Drawing.Color.White
        Me.txtPWD.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPWD.Location = New System.Drawing.Point(13, 150)
        Me.txtPWD.Name = "txtPWD"
        Me.txtPWD.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPWD.Size = New System.Drawing.Size(239, 19)
        Me.txtPWD.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.txtPWD, "パスワードを指定します。")
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(12, 136)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(52, 12)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "パスワード"
        '
        'txtAcct
        '
        Me.txtAcct.BackColor = System.Drawing.Color.White
        Me.txtAcct.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtAcct.Location = New System.Drawing.Point(13, 110)
        Me.txtAcct.Name = "txtAcct"
        Me.txtAcct.Size = New System.Drawing.Size(239, 19)
        Me.txtAcct.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.txtAcct, "メール受信のアカウントを指定します。")
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(12, 96)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(49, 12)
        Me.Label8.TabIndex = 7
        Me.Label8.Text = "アカウント"
        '
        'txtPOP3
        '
        Me.txtPOP3.BackColor = System.Drawing.Color.White
        Me.txtPOP3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPOP3.Location = New System.Drawing.Point(13, 71)
        Me.txtPOP3.Name = "txtPOP3"
        Me.txtPOP3.Size = New System.Drawing.Size(239, 19)
        Me.txtPOP3.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.txtPOP3, "リクエスト受信に使用するPOP3サーバを指定します。")
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 57)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(95, 12)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "POP3(受信)サーバ"
        '
        'txtSenderAddr
        '
        Me.txtSenderAddr.BackColor = System.Drawing.Color.White
        Me.txtSenderAddr.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSenderAddr.Location = New System.Drawing.Point(13, 188)
        Me.txtSenderAddr.Name = "txtSenderAddr"
        Me.txtSenderAddr.Size = New System.Drawing.Size(239, 19)
        Me.txtSenderAddr.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.txtSenderAddr, "送信者のメールアドレスを設定します。")
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 174)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(105, 12)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "送信者メールアドレス"
        '
        'txtSMTP
        '
        Me.txtSMTP.BackColor = System.Drawing.Color.White
        Me.txtSMTP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSMTP.Location = New System.Drawing.Point(13, 33)
        Me.txtSMTP.Name = "txtSMTP"
        Me.txtSMTP.Size = New System.Drawing.Size(239, 19)
        Me.txtSMTP.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.txtSMTP, "メール送信に使用するSMTPサーバを指定します。")
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 19)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(97, 12)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "SMTP(送信)サーバ"
        '
        'lstCam
        '
        Me.lstCam.FormattingEnabled = True
        Me.lstCam.ItemHeight = 12
        Me.lstCam.Location = New System.Drawing.Point(15, 47)
        Me.lstCam.Name = "lstCam"
        Me.lstCam.Size = New System.Drawing.Size(319, 52)
        Me.lstCam.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(13, 30)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(114, 12)
        Me.Label3.TabIndex = 26
        Me.Label3.Text = "接続カメラドライバリスト"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(13, 106)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(118, 12)
        Me.Label4.TabIndex = 27
        Me.Label4.Text = "選択されたカメラドライバ"
        '
        'txtCam
        '
        Me.txtCam.BackColor = System.Drawing.Color.White
        Me.txtCam.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCam.Location = New System.Drawing.Point(15, 122)
        Me.txtCam.Name = "txtCam"
        Me.txtCam.ReadOnly = True
        Me.txtCam.Size = New System.Drawing.Size(319, 19)
        Me.txtCam.TabIndex = 5
        Me.txtCam.TabStop = False
        '
        'tmTest
        '
        Me.tmTest.Interval = 500
        '
        'tmMouse
        '
        Me.tmMouse.Interval = 50
        '
        'tmIntvl
        '
        Me.tmIntvl.Interval = 1000
        '
        'tmWatch
        '
        Me.tmWatch.Interval = 500
        '
        'grFile
        '
        Me.grFile.Controls.Add(Me.rdKeep)
        Me.grFile.Controls.Add(Me.rdDispose)
        Me.grFile.Location = New System.Drawing.Point(388, 70)
        Me.grFile.Name = "grFile"
        Me.grFile.Size = New System.Drawing.Size(257, 40)
        Me.grFile.TabIndex = 3
        Me.grFile.TabStop = False
        Me.grFile.Text = "画像ファイルの扱い"
        '
        'rdKeep
        '
        Me.rdKeep.AutoSize = True
        Me.rdKeep.Location = New System.Drawing.Point(104, 17)
        Me.rdKeep.Name = "rdKeep"
        Me.rdKeep.Size = New System.Drawing.Size(47, 16)
        Me.rdKeep.TabIndex = 1
        Me.rdKeep.TabStop = True
        Me.rdKeep.Text = "保存"
        Me.ToolTip1.SetToolTip(Me.rdKeep, "メールに添付した画像ファイルを" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "メール送信後もフォルダ内に保存します。")
        Me.rdKeep.UseVisualStyleBackColor = True
        '
        'rdDispose
        '
        Me.rdDispose.AutoSize = True
        Me.rdDispose.Checked = True
        Me.rdDispose.Location = New System.Drawing.Point(18, 17)
        Me.rdDispose.Name = "rdDispose"
        Me.rdDispose.Size = New System.Drawing.Size(47, 16)
        Me.rdDispose.TabIndex = 0
        Me.rdDispose.TabStop = True
        Me.rdDispose.Text = "廃棄"
        Me.ToolTip1.SetToolTip(Me.rdDispose, "メールに添付した画像ファイルを" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "メール送信後廃棄します。")
        Me.rdDispose.UseVisualStyleBackColor = True
        '
        'txtSubject
        '
        Me.txtSubject.BackColor = System.Drawing.Color.White
        Me.txtSubject.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSubject.Location = New System.Drawing.Point(13, 49)
        Me.txtSubject.Name = "txtSubject"
        Me.txtSubject.Size = New System.Drawing.Size(239, 19)
        Me.txtSubject.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.txtSubject, "赤ちゃんの画像を送ると判断するためのリクエストメールのSubjectを設定します。")
        '
        'txtContents
        '
        Me.txtContents.BackColor = System.Drawing.Color.White
        Me.txtContents.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtContents.Location = New System.Drawing.Point(13, 88)
        Me.txtContents.Multiline = True
        Me.txtContents.Name = "txtContents"
        Me.txtContents.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtContents.Size = New System.Drawing.Size(239, 51)
        Me.txtContents.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.txtContents, "赤ちゃんの画像を送ると判断するためのリクエストメールの本文を設定します。")
        '
        'cmbTimer
        '
        Me.cmbTimer.BackColor = System.Drawing.Color.White
        Me.cmbTimer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTimer.FormattingEnabled = True
        Me.cmbTimer.Items.AddRange(New Object() {"送信しない", "1", "2", "5", "10", "15", "20", "30", "60", "90", "120"})
        Me.cmbTimer.Location = New System.Drawing.Point(10, 19)
        Me.cmbTimer.Name = "cmbTimer"
        Me.cmbTimer.Size = New System.Drawing.Size(79, 20)
        Me.cmbTimer.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.cmbTimer, "タイマ送信の間隔を指定します。")
        '
        'grAction
        '
        Me.grAction.Controls.Add(Me.rdNonRes)
        Me.grAction.Controls.Add(Me.rdRes)
        Me.grAction.Controls.Add(Me.Label12)
        Me.grAction.Controls.Add(Me.txtContents)
        Me.grAction.Controls.Add(Me.txtSubject)
        Me.grAction.Controls.Add(Me.Label10)
        Me.grAction.Controls.Add(Me.Label9)
        Me.grAction.Location = New System.Drawing.Point(388, 337)
        Me.grAction.Name = "grAction"
        Me.grAction.Size = New System.Drawing.Size(258, 147)
        Me.grAction.TabIndex = 5
        Me.grAction.TabStop = False
        Me.grAction.Text = "通知アクション指定"
        '
        'rdNonRes
        '
        Me.rdNonRes.AutoSize = True
        Me.rdNonRes.Checked = True
        Me.rdNonRes.Location = New System.Drawing.Point(171, 16)
        Me.rdNonRes.Name = "rdNonRes"
        Me.rdNonRes.Size = New System.Drawing.Size(76, 16)
        Me.rdNonRes.TabIndex = 1
        Me.rdNonRes.TabStop = True
        Me.rdNonRes.Text = "応答しない"
        Me.rdNonRes.UseVisualStyleBackColor = True
        '
        'rdRes
        '
        Me.rdRes.AutoSize = True
        Me.rdRes.Location = New System.Drawing.Point(98, 16)
        Me.rdRes.Name = "rdRes"
        Me.rdRes.Size = New System.Drawing.Size(66, 16)
        Me.rdRes.TabIndex = 0
        Me.rdRes.Text = "応答する"
        Me.rdRes.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(12, 17)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(83, 12)
        Me.Label12.TabIndex = 2
        Me.Label12.Text = "リクエストメールに"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(12, 74)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(29, 12)
        Me.Label10.TabIndex = 1
        Me.Label10.Text = "本文"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(12, 35)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(43, 12)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "Subject"
        '
        'grTimer
        '
        Me.grTimer.Controls.Add(Me.Label11)
        Me.grTimer.Controls.Add(Me.cmbTimer)
        Me.grTimer.Location = New System.Drawing.Point(388, 522)
        Me.grTimer.Name = "grTimer"
        Me.grTimer.Size = New System.Drawing.Size(132, 49)
        Me.grTimer.TabIndex = 6
        Me.grTimer.TabStop = False
        Me.grTimer.Text = "タイマ送信"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(96, 23)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(29, 12)
        Me.Label11.TabIndex = 1
        Me.Label11.Text = "分毎"
        '
        'tmReceive
        '
        Me.tmReceive.Interval = 5000
        '
        'PrintDialog1
        '
        Me.PrintDialog1.UseEXDialog = True
        '
        'PrintPreviewDialog1
        '
        Me.PrintPreviewDialog1.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog1.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog1.ClientSize = New System.Drawing.Size(400, 300)
        Me.PrintPreviewDialog1.Enabled = True
        Me.PrintPreviewDialog1.Icon = CType(resources.GetObject("PrintPreviewDialog1.Icon"), System.Drawing.Icon)
        Me.PrintPreviewDialog1.Name = "PrintPreviewDialog1"
        Me.PrintPreviewDialog1.Visible = False
        '
        'lnBorder
        '
        Me.lnBorder.BackColor = System.Drawing.Color.Yellow
        Me.lnBorder.Location = New System.Drawing.Point(14, 443)
        Me.lnBorder.Name = "lnBorder"
        Me.lnBorder.Size = New System.Drawing.Size(320, 1)
        Me.lnBorder.TabIndex = 28
        Me.lnBorder.TabStop = False
        '
        'tmSOff
        '
        Me.tmSOff.Interval = 10000
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(656, 584)
        Me.Controls.Add(Me.lnBorder)
        Me.Controls.Add(Me.grTimer)
        Me.Controls.Add(Me.grAction)
        Me.Controls.Add(Me.grFile)
        Me.Controls.Add(Me.txtCam)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lstCam)
        Me.Controls.Add(Me.grMail)
        Me.Controls.Add(Me.txtAddr)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ln23)
        Me.Controls.Add(Me.ln41)
        Me.Controls.Add(Me.ln34)
        Me.Controls.Add(Me.ln12)
        Me.Controls.Add(Me.cmdEnd)
        Me.Controls.Add(Me.cmdStop)
        Me.Controls.Add(Me.cmdWatch)
        Me.Controls.Add(Me.cmdSus)
        Me.Controls.Add(Me.cmdHlt)
        Me.Controls.Add(Me.cmdTest)
        Me.Controls.Add(Me.picAdjust)
        Me.Controls.Add(Me.picCam)
        Me.Controls.Add(Me.picImg)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.trSense)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "MySweetBaby"
        CType(Me.picCam, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picImg, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picAdjust, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trSense, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.ln12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ln34, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ln41, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ln23, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grMail.ResumeLayout(False)
        Me.grMail.PerformLayout()
        Me.grFile.ResumeLayout(False)
        Me.grFile.PerformLayout()
        Me.grAction.ResumeLayout(False)
        Me.grAction.PerformLayout()
        Me.grTimer.ResumeLayout(False)
        Me.grTimer.PerformLayout()
        CType(Me.lnBorder, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
