' Drives a camera through a capture window: OpenPreviewWindow creates it as a child of a picture
' box, and CamStop and ClosePreviewWindow remove it, with the window handle kept in the shared
' field hHwnd. GetBitMap pulls a still frame from that window into picImg. ScoreCalc samples that
' frame on a 32 by 24 grid and compares it with the previous sample to give a change score from 0
' to 100. In test mode tmTest_Tick plots the score as a yellow trace on picAdjust, and trSense
' places the threshold line on the same scale. The button handlers move between idle, test and
' watch states by toggling controls, timers and flags, and each stop handler grabs a last frame
' before disconnecting the camera.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' picCam is passed as Object, so Height, Width and Handle are looked up at run time; an object
    ''' without them raises an error that lands in the inner Catch.
    ''' </summary>
    Public Sub OpenPreviewWindow(ByRef picCam As Object)
        Try
            Dim WinHeight As Integer
            Dim WinWidth As Integer
            Dim Ps As Process()
            Dim P As Process
            Dim MsgBoxResult As MsgBoxResult

            Try
                WinHeight = picCam.Height
                WinWidth = picCam.Width

                '初回の場合、キャプチャーウィンドウを作成し、
                'カメラに接続する
                hHwnd = capCreateCaptureWindowA(iDevice, WS_VISIBLE _
                Or WS_CHILD, 0, 0, 640, 480, picCam.Handle.ToInt32, 0)

                ' The child window is created at a fixed 640 by 480 and is sized to the picture
                ' box only after the driver connect succeeds.
                If SendMessage(hHwnd, WM_CAP_CONNECT,
                iDevice, 0) Then

                    'プレビュー開始メッセージを送る
                    SendMessage(hHwnd, WM_CAP_SET_SCALE, True, 0)
                    ' The preview rate is given in milliseconds per frame, so 66 asks for about 15
                    ' frames a second.
                    SendMessage(hHwnd, WM_CAP_SET_PREVIEWRATE, 66, 0)
                    SendMessage(hHwnd, WM_CAP_SET_PREVIEW, True, 0)

                    '表示領域を画面に合わせる
                    SetWindowPos(hHwnd, HWND_BOTTOM, 0, 0,
                    picCam.Width, picCam.Height, 6)
                Else
                    'カメラに接続できない場合、キャプチャーウィンドウを消去
                    DestroyWindow(hHwnd)

                End If

            Catch ex As Exception
                ' Every handler in this file reacts to an error the same way: it looks up running
                ' processes by this fixed name and offers to kill each one. When no such process
                ' is found, no message appears and the error is dropped.
                Ps = Process.GetProcessesByName("MySweetBaby")

                For Each P In Ps

                    MsgBoxResult = MsgBox("MySweetBabyは表示ウィンドウを開くことが出来ませんでした。" & P.ProcessName & "を終了しますか？(M005)",
                                vbYesNo, "MySweetBaby エラー")
                    If MsgBoxResult = vbYes Then
                        P.Kill()
                    End If
                Next

            End Try

        Finally

        End Try

    End Sub

    ''' <summary>
    ''' The frame is grabbed and copied into a new Bitmap before CamStop, because once the capture
    ''' window is destroyed there is nothing left to copy. picImg must already hold an image, or the
    ''' Bitmap constructor fails.
    ''' </summary>
    Private Sub cmdSus_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSus.Click

        '画像をPictureBoxにセット
        GetBitMap()
        picCam.Image = New Bitmap(picImg.Image)

        'テスト中断ボタンをテスト再開にする
        cmdTest.Enabled = True
        cmdTest.Text = "テスト再開"
        cmdSus.Enabled = False

        'タイマー起動を止める
        tmTest.Enabled = False

        'カメラから切り離す
        CamStop()

    End Sub

    ''' <summary>
    ''' Uses the same grab-then-disconnect order as cmdSus_Click, but also returns the form to idle.
    ''' TestStartStatus is set so that the first scored tick of the next test restarts the trace at
    ''' the left edge.
    ''' </summary>
    Private Sub cmdHlt_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdHlt.Click
        '画像をPictureBoxにセット
        GetBitMap()
        picCam.Image = New Bitmap(picImg.Image)

        'TOPMOST解除
        Me.TopMost = False

        'テスト中断ボタンをテスト再開に、
        'テスト停止ボタンを使用不能にする
        cmdSus.Enabled = False
        cmdHlt.Enabled = False
        cmdTest.Enabled = True
        lstCam.Enabled = True
        cmdWatch.Enabled = True
        cmdEnd.Enabled = True
        MenuStrip1.Enabled = True
        cmdTest.Text = "テスト開始"

        'タイマー起動を止める
        tmTest.Enabled = False

        'カメラから切り離す
        CamStop()

        'テストを停止中の状態にする
        TestStatus = False

        TestStartStatus = True

    End Sub

    ''' <summary>
    ''' After the window is closed, picCam shows picImg's image, which is the last frame GetBitMap
    ''' read.
    ''' </summary>
    Sub CamStop()
        Try
            '表示ウィンドウを閉じる
            ClosePreviewWindow()

            '画面クリア
            picCam.Image = picImg.Image
        Catch ex As Exception
            Dim Ps As Process()
            Ps = Process.GetProcessesByName("MySweetBaby")

            Dim P As Process

            For Each P In Ps
                Dim MsgBoxResult As MsgBoxResult =
                MsgBox("MySweetBabyの表示ウィンドウを閉じるときにエラーが発生しました。" & P.ProcessName & "を終了しますか？(M006)",
                vbYesNo, "MySweetBaby エラー")
                If MsgBoxResult = vbYes Then
                    P.Kill()
                End If
            Next

        Finally

        End Try
    End Sub
    ''' <summary>
    ''' Uses the hHwnd and iDevice that OpenPreviewWindow set, so it must run after that call and
    ''' before the next OpenPreviewWindow replaces hHwnd.
    ''' </summary>
    Public Sub ClosePreviewWindow()
        Try
            'カメラから切断するメッセージを送る
            SendMessage(hHwnd, 1035, iDevice, 0)

            'キャプチャーウィンドウを消去
            DestroyWindow(hHwnd)
        Catch ex As Exception
            Dim Ps As Process()
            Ps = Process.GetProcessesByName("MySweetBaby")

            Dim P As Process

            For Each P In Ps
                Dim MsgBoxResult As MsgBoxResult =
                MsgBox("MySweetBabyは表示ウィンドウを閉じられませんでした。" & P.ProcessName & "を終了しますか？(M007)",
                vbYesNo, "MySweetBaby エラー")
                If MsgBoxResult = vbYes Then
                    P.Kill()
                End If
            Next

        Finally

        End Try

    End Sub
    ''' <summary>
    ''' The first five ticks only count; scoring starts on tick six. The Graphics object comes from
    ''' CreateGraphics, so the trace is drawn straight onto the control and is not stored in
    ''' picAdjust.Image.
    ''' </summary>
    Private Sub tmTest_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmTest.Tick
        Dim gr As Graphics
        Dim pn As Pen

        gr = picAdjust.CreateGraphics
        pn = New Pen(Color.Yellow)


        'タイマー起動回数をカウント
        TestCounter = TestCounter + 1

        '最初の5回はスキップ
        If TestCounter <= 5 Then
            gr.Dispose() : pn.Dispose()
            Exit Sub
        End If

        ScoreCalc(TestScore)

        ' The Else branch runs only on tick six while TestStartStatus is True. It records the
        ' first score as the starting point without drawing. With picAdjust.Height 200 and
        ' TestScore 30, the start Y is 200 / 100 * 70 = 140, so a score of 100 sits at the top
        ' edge and 0 at the bottom.
        If TestCounter > 6 Or Not TestStartStatus Then

            '右端まで来た場合クリア
            If StartXpos > picAdjust.Width Then
                ' Each tick moves two pixels right. With Width 300, a line is still drawn from 300
                ' to 302; the next tick sees 302, clears the box and draws from 0.
                StartXpos = 0
                picAdjust.Image = Nothing
                ' Setting Image to Nothing makes the box repaint, and DoEvents lets that repaint
                ' happen now so it does not wipe the line drawn just after.
                Application.DoEvents()
            End If

            Dim NewYpos As Integer

            NewYpos = CInt((picAdjust.Height / 100) * (100 - TestScore))

            '新しい結果を描画
            gr.DrawLine(pn, StartXpos, StartYpos, StartXpos + 2, NewYpos)

            '最後の位置を新しい結果に更新、
            '先頭のX＋2
            StartXpos = StartXpos + 2
            StartYpos = NewYpos

        Else

            StartXpos = 0
            StartYpos = CInt((picAdjust.Height / 100) * (100 - TestScore))
            TestStartStatus = False

        End If

        NewGuideLine = TestScore
        gr.Dispose() : pn.Dispose()

    End Sub

    ''' <summary>
    ''' Any runtime error here jumps to CaptureError, which closes the form. This includes an empty
    ''' picImg or a frame smaller than 320 by 240, since the grid reads bitmap pixels 9 to 319
    ''' across and 9 to 239 down. Errors inside GetBitMap are handled there instead.
    ''' </summary>
    Private Sub ScoreCalc(ByRef Score As Integer)

        On Error GoTo CaptureError

        Dim bitSource As Bitmap
        Dim pixColor As Color
        Dim Sampled As Integer

        '画像を取り込む
        GetBitMap()
        bitSource = New Bitmap(picImg.Image)

        Sampled = 0

        ' Index 1 of the third dimension holds this call's samples and index 0 holds the previous
        ' call's.
        For i = 1 To 32

            For j = 1 To 24

                '真っ黒の場合、真っ黒を現在のテーブルにセットする
                Dim xPos As Integer
                Dim yPos As Integer

                ' The logo test uses form coordinates, offset by picCam's position, while GetPixel
                ' reads bitmap coordinates. XY(1,1) to XY(1,4) bound the logo across and XY(2,1)
                ' to XY(2,2) bound it down.
                xPos = (i * 10) - 1 + picCam.Left
                yPos = (j * 10) - 1 + picCam.Top

                'MySweetBabyのロゴの範囲は除外
                If ((xPos >= XY(1, 1) And xPos <= XY(1, 4)) And
                    (yPos >= XY(2, 1) And yPos <= XY(2, 2))) Then
                    ' Logo points are stored as black in both the current and the previous table,
                    ' so they add nothing to Diff, and they are not counted in Sampled.
                    pixColor = Color.FromArgb(0, 0, 0)
                Else
                    pixColor = bitSource.GetPixel((i * 10) - 1, (j * 10) - 1)
                    Sampled = Sampled + 1
                End If

                'スコアテーブルをセット
                ScoreTable(i, j, 1) = pixColor

            Next

        Next
        bitSource.Dispose()

        ' On the first call after ScoreInit is set there is no earlier table to compare with, so
        ' the score is 0 and this sample only becomes the baseline.
        If ScoreInit = True Then
            Score = 0
            ScoreInit = False
        Else
            ' Diff sums absolute channel differences over 768 points, so it is at most 768 × 3 ×
            ' 255 = 587,520.
            Dim Diff As Long
            Diff = 0
            For i = 1 To 32

                For j = 1 To 24

                    Dim New1Red As Integer
                    Dim Old1Red As Integer
                    Dim SubRed As Integer

                    New1Red = ScoreTable(i, j, 1).R
                    Old1Red = ScoreTable(i, j, 0).R

                    SubRed = New1Red - Old1Red
                    If SubRed < 0 Then
                        SubRed = 0 - SubRed
                    End If

                    Diff = Diff + SubRed

                    Dim New1Green As Integer
                    Dim Old1Green As Integer
                    Dim SubGreen As Integer

                    New1Green = ScoreTable(i, j, 1).G
                    Old1Green = ScoreTable(i, j, 0).G

                    SubGreen = New1Green - Old1Green
                    If SubGreen < 0 Then
                        SubGreen = 0 - SubGreen
                    End If

                    Diff = Diff + SubGreen

                    Dim New1Blue As Integer
                    Dim Old1Blue As Integer
                    Dim SubBlue As Integer

                    New1Blue = ScoreTable(i, j, 1).B
                    Old1Blue = ScoreTable(i, j, 0).B

                    SubBlue = New1Blue - Old1Blue
                    If SubBlue < 0 Then
                        SubBlue = 0 - SubBlue
                    End If

                    Diff = Diff + SubBlue

                Next

            Next

            ' Score is the average per-channel change of the sample points outside the logo,
            ' scaled so that an average change of 25.5 (a tenth of 255) gives 100. For example,
            ' Sampled = 700 and Diff = 26775 give 26775 / 3 * 1000 / 255 / 700 = 50. Larger values
            ' are capped at 100 below. Sampled is the divisor, so at least one point must lie
            ' outside the logo.
            Score = CInt((Diff / 3 * 1000) / 255 / Sampled)
            If Score > 100 Then
                Score = 100
            End If
        End If


        'スコアを元テーブルにコピー
        For i = 1 To 32

            ' The copy runs in both branches, so the next call always compares against the frame
            ' just before it, not against the first frame.
            For j = 1 To 24
                ScoreTable(i, j, 0) = ScoreTable(i, j, 1)
            Next

        Next

        Exit Sub

CaptureError:

        ' The timers stop before the modal message box, so no further tick re-enters this routine
        ' while the box is open.
        tmTest.Enabled = False
        tmWatch.Enabled = False
        tmIntvl.Enabled = False
        tmMouse.Enabled = False
        MsgBox("MySweetBabyは予期しないエラーに遭遇しました。" & vbCrLf &
            "カメラが壊れているか、接続されていない可能性があります。" & vbCrLf &
            "MySweetBabyを終了します。(M008)",
                vbOKOnly, "MySweetBaby")

        'グローバル変数に現在の時刻をセット
        Nen = Format(Year(Now), "")
        ' Format with an empty format string gives the plain number, for example 5 rather than 05.
        Tsuki = Format(Month(Now), "")
        Nichi = Format(Day(Now), "")
        Ji = Format(Hour(Now), "")
        Hun = Format(Minute(Now), "")
        Byo = Format(Second(Now), "")

        ' The log is appended under file number 1 and closed right after writing. WriteLine writes
        ' the string enclosed in double quotes.
        FileOpen(1, MyPath & "\MySweetBaby.log", OpenMode.Append)

        WriteLine(1, Nen & "年" & Tsuki & "月" & Nichi & "日 " &
                  Ji & "時" & Hun & "分" & Byo & "秒:" &
                  "画像取り込みエラー")

        FileClose(1)
        Me.Close()


    End Sub

    '--------------------------------------------------------------
    'クリップボードから画像を取り出す

    Private Sub GetBitMap()

        ' WM_CAP_EDIT_COPY puts the capture window's current frame on the system clipboard,
        ' replacing whatever was there, and the frame is then read back as a Bitmap.
        Try
            '新しい画像のためにキャプチャーのクリップボードをクリア
            SendMessage(hHwnd, WM_CAP_EDIT_COPY, 0, 0)

            'クリップボードのイメージを取り出し、picImgに表示
            Dim img As Image
            Dim iData As IDataObject

            iData = Clipboard.GetDataObject()
            ' If the clipboard holds no bitmap, picImg keeps its previous image, so callers then
            ' work on the last frame read.
            If (iData.GetDataPresent(GetType(Bitmap))) Then
                img = DirectCast(iData.GetData(GetType(Bitmap)), Image)
                picImg.Image = img
            End If

        Catch ex As Exception

            Dim Ps As Process()
            Ps = Process.GetProcessesByName("MySweetBaby")

            Dim P As Process

            For Each P In Ps
                Dim MsgBoxResult As MsgBoxResult =
                    MsgBox("MySweetBabyの画像イメージを取り込むときにエラーが発生しました。" & P.ProcessName & "を終了しますか？(M009)",
                    vbYesNo, "MySweetBaby エラー")
                If MsgBoxResult = vbYes Then
                    P.Kill()
                End If
            Next

        Finally

        End Try

    End Sub

    Private Sub txtAddr_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAddr.TextChanged
        ' The shared field is updated on every edit, so the empty-field checks in cmdWatch_Click
        ' see the current text.
        MailAddr = txtAddr.Text
    End Sub

    Private Sub txtSMTP_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSMTP.TextChanged
        SMTP = txtSMTP.Text
    End Sub

    Private Sub trSense_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles trSense.ValueChanged
        Rate = trSense.Value
        Dim Target As Integer
        ' For example, picAdjust.Top 100, Height 200, Maximum 10 and Value 7 give 100 + 20 × 3 =
        ' 160. A higher setting raises the line, just as a higher score sits higher on the trace.
        Target = CInt(picAdjust.Top + ((picAdjust.Height / trSense.Maximum) * (trSense.Maximum - trSense.Value)))
        lnBorder.Top = Target
    End Sub

    ''' <summary>
    ''' The checks run in order, and the first empty setting stops the start. The POP3, account,
    ''' password, subject and body checks apply only when ReqRes is set.
    ''' </summary>
    Private Sub cmdWatch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdWatch.Click

        '少々のチェック
        If MsgBox("スクリーンセーバはオフになっていますか?(M060)", vbYesNo, "MySweetBaby") = vbNo Then
            MsgBox("スクリーンセーバをオフにして下さい。(M061)", MsgBoxStyle.OkOnly, "MySweetBaby")
            Exit Sub
        End If

        If MailAddr = "" Then
            MsgBox("通知先メールアドレスを指定して下さい。(M0040)", MsgBoxStyle.OkOnly, "MySweetBaby")
            Exit Sub
        End If

        If SenderAddr = "" Then
            MsgBox("送信者メールアドレスを指定して下さい。(M0041)", MsgBoxStyle.OkOnly, "MySweetBaby")
            Exit Sub
        End If

        If SMTP = "" Then
            MsgBox("SMTP(送信)サーバを指定して下さい。(M0042)", MsgBoxStyle.OkOnly, "MySweetBaby")
            Exit Sub
        End If

        If ReqRes Then
            If POP3 = "" Then
                MsgBox("POP3(受信)サーバを指定して下さい。(M0043)", MsgBoxStyle.OkOnly, "MySweetBaby")
                Exit Sub
            End If

            If Acct = "" Then
                MsgBox("アカウントを入力して下さい。(M0044)", MsgBoxStyle.OkOnly, "MySweetBaby")
                Exit Sub
            End If

            If PWD = "" Then
                MsgBox("パスワードを入力して下さい。(M0045)", MsgBoxStyle.OkOnly, "MySweetBaby")
                Exit Sub
            End If

            If ReceiveSubject = "" Then
                MsgBox("Subjectを指定して下さい。(M0046)", MsgBoxStyle.OkOnly, "MySweetBaby")
                Exit Sub
            End If

            If ReceiveContents = "" Then
                MsgBox("本文を指定して下さい。(M0047)", MsgBoxStyle.OkOnly, "MySweetBaby")
                Exit Sub
            End If
        End If


        '中断中、停止中画像を消去
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        picCam.Image = Nothing

        '最前線で固定
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.TopMost = True

        'ボタン名変更
        cmdWatch.Text = "監視中"

        'アラームサインを消去
        AlarmSignal = False

        'アラームモードにする
        '(Playタイマーが画像定期送信を行うかの判断に使用。
        '　MySweetBabyの汎用性向上のため、このやり方でやってる)
        '初期化
        If Not AlarmStatus Then

            'Watchボタン以外を使用不能にする
            cmdSus.Enabled = False
            cmdHlt.Enabled = False
            'テストボタンをはじめに使用不能にする
            CamMode = True
            cmdTest.Enabled = False
            lstCam.Enabled = False
            txtAddr.Enabled = False
            grMail.Enabled = False
            ' cmdWatch disables itself here; cmdStop_Click is what turns it back on.
            cmdWatch.Enabled = False
            cmdEnd.Enabled = False
            trSense.Enabled = False
            MenuStrip1.Enabled = False
            grFile.Enabled = False
            grAction.Enabled = False
            grTimer.Enabled = False

            'アラームを開始中の状態にする
            AlarmStartStatus = True

            '今のガイド線を消去する
            ScoreTable = New Color(32, 24, 1) {}
            ' The table is re-created with indexes 0 to 32, 0 to 24 and 0 to 1. The flag makes the
            ' next ScoreCalc record a baseline instead of scoring against stale samples.
            ScoreInit = True        '初期化フラグをセット

            picAdjust.Image = Nothing
            Application.DoEvents()

            'ガイド線を描画する
            'スレッショルドもテスト
            '赤色線の位置変更
            Dim Target As Integer
            Target = CInt(picAdjust.Top + ((picAdjust.Height / trSense.Maximum) * (trSense.Maximum - trSense.Value)))
            lnBorder.Top = Target
            Application.DoEvents()

        End If

        'カメラスタート
        CamStart(TargetCam, picCam)
        Application.DoEvents()

        'POP3処理スレッド起動
        If ReqRes Then

            ' LastDateTime only moves forward. It is set to now and saved to the registry in the
            ' "G" general date-time format only when the stored time is earlier.
            If LastDateTime < Now Then

                LastDateTime = Now       '現在の日時をLastDateTimeへ格納
                SetReg("Software\MySweetBaby", "LastDateTime", LastDateTime.ToString("G"))

            End If

            MailGet(False)

        End If

        'カメラスタート（Watch）ボタン以外を使用不能にする
        cmdStop.Enabled = True

        'Watchタイマースタート
        AlarmCounter = 0
        tmWatch.Enabled = True

        'Watchモードにする
        AlarmStatus = True

        'Playタイマースタート(on/offするだけ)

        If ReqRes Then
            TimerEnable = True
            tmReceive.Enabled = True
        End If

        ' A Timer's Interval must be positive, so a TimeValue of 0 leaves tmSend off instead of
        ' setting an invalid interval.
        If TimeValue <> 0 Then
            tmSend.Interval = TimeValue
            tmSend.Enabled = True
        End If

        Me.Cursor = System.Windows.Forms.Cursors.Default

    End Sub

    ''' <summary>
    ''' Uses the same grab-then-disconnect order as the test handlers. It re-enables the controls
    ''' cmdWatch_Click locked, stops the watch, receive and send timers, and sets AlarmStartStatus
    ''' for the next start.
    ''' </summary>
    Private Sub cmdStop_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdStop.Click

        '画像をPictureBoxにセット
        GetBitMap()
        picCam.Image = New Bitmap(picImg.Image)

        'Stopボタンがアクティブになっている場合
        'カメラスタート（Watch）ボタンをアクティブにする
        '最前線を解除
        FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
        TopMost = False

        'テスト中断ボタンをテスト再開に、
        'テスト停止ボタンを使用可能にする
        cmdSus.Enabled = False
        cmdHlt.Enabled = False
        CamMode = False
        cmdTest.Enabled = True
        lstCam.Enabled = True
        txtAddr.Enabled = True
        grMail.Enabled = True
        cmdWatch.Enabled = True
        cmdEnd.Enabled = True
        trSense.Enabled = True
        MenuStrip1.Enabled = True
        grFile.Enabled = True
        grAction.Enabled = True
        grTimer.Enabled = True

        'Watchボタン名変更
        cmdWatch.Text = "監視開始"

        '停止ボタンを使用不能
        cmdStop.Enabled = False

        'Watchタイマー停止
        tmWatch.Enabled = False

        'TimerEnableをFalseにする(Playタイマー一時停止)
        TimerEnable = False
        tmReceive.Enabled = False
        tmSend.Enabled = False

        'カメラから切り離す
        CamStop()

        'Watchモードを解除する
        AlarmStatus = False

        'Watchを停止中の状態にする
        AlarmStartStatus = True

    End Sub
    ''' <summary>
    ''' Only MouseMode values 1 to 9 start a drag. Adding 10 marks the drag as under way, so values
    ''' 11 to 19, like any other value outside 1 to 9, are ignored here. StartPos converts the
    ''' pointer's screen position to form client coordinates.
    ''' </summary>
    Private Sub picCam_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picCam.MouseDown

        'MySweetBabyロゴをクリックされたならば
        If MouseMode >= 1 And MouseMode <= 9 Then

            Select Case MouseMode
                Case 0
                    Cursor.Current = Cursors.Default
                Case 1
                    Cursor.Current = Cursors.Hand
                Case 2
                    Cursor.Current = Cursors.SizeWE
                Case 3
                    Cursor.Current = Cursors.SizeNS
                Case 4
                    Cursor.Current = Cursors.SizeWE
                Case 5
                    Cursor.Current = Cursors.SizeNS
                Case 6
                    Cursor.Current = Cursors.SizeNWSE
                Case 7
                    Cursor.Current = Cursors.SizeNESW
                Case 8
                    Cursor.Current = Cursors.SizeNWSE
                Case 9
                    Cursor.Current = Cursors.SizeNESW
                Case Else
                    Cursor.Current = Cursors.Default
            End Select

            'メニューがAlarmモードの場合
            'MySweetBabyロゴをクリックした場合
            'マウスダウンから、動き出し
            MouseMode = MouseMode + 10

            'マウスの開始位置を保存
            StartPos = Me.PointToClient(MousePosition())

        End If

    End Sub

End Class
