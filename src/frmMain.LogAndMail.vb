' Handles the form's log printing, page setup and log deletion, plus mailing of the camera image.
' The log file MySweetBaby.log under MyPath is read whole into PrintData. PrintDocument1_PrintPage
' then lays it out page by page, using the class-level PrintPos as a shared cursor. A server test
' sends a mail through SMTP and then logs in to POP3. The tmSend timer saves the picImg image as a
' time-stamped JPEG and mails it to MailAddr, while tmReceive fetches mail and answers each
' qualifying request with a fresh JPEG. The shared Nen to Byo fields are set just before each mail
' body is built, since every sender method reads them.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Net.Mail
Imports System.Drawing.Imaging

Partial Public Class frmMain
	Inherits System.Windows.Forms.Form
#Region "「ログ印刷」ボタンクリックイベント"
    ''' <summary>
    ''' Loads the whole log into PrintData line by line, adding back the CR LF that LineInput drops,
    ''' then shows the preview; a failure opening or reading the file lands in the outer Catch and
    ''' is reported as no log data.
    ''' </summary>
    Private Sub ログプレビューVToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ログプレビューVToolStripMenuItem.Click
        '印刷データクリア
        PrintData = ""
        Try
            'ログオープン
            FileOpen(1, MyPath & "\MySweetBaby.log", OpenMode.Input)
            'ログファイルを印刷バッファへ展開する
            Do While Not (EOF(1))
                PrintData = PrintData & LineInput(1) & vbCrLf
            Loop
            '印刷する
            Try
                ' Reading has to finish before this point, because the preview renders by raising
                ' PrintPage, which reads PrintData and PrintPos.
                PrintPreviewDialog1.Document = PrintDocument1
                Dim Controller As System.Drawing.Printing.PrintController = PrintDocument1.PrintController
                ' Mono's preview puts its own controller on the document only when the document has
                ' none with a status dialog, as a print leaves it, and leaves it there afterwards:
                ' the preview starts from none, and the printer's is given back.
                PrintDocument1.PrintController = Nothing
                PrintPreviewDialog1.ShowDialog()
                PrintDocument1.PrintController = Controller
            Catch mex As Exception
                ' Errors raised while showing or rendering the preview are caught here, so the
                ' FileClose below still runs.
                MsgBox("(M050) プレビュー画面を表示しようとしたときにエラーが発生しました。 " & vbCrLf & _
                       "プリンタが接続されているか確認してください。", MsgBoxStyle.OkOnly, Me.Text)
            End Try
            FileClose(1)
        Catch ex As Exception
            MsgBox("(M051) ログデータはありません。", MsgBoxStyle.OkOnly, Me.Text)
        End Try
    End Sub
    ''' <summary>
    ''' Loads the log the same way as the preview handler but prints straight after the printer
    ''' dialog; on Cancel nothing is printed and the buffer stays filled until the next load clears
    ''' it.
    ''' </summary>
    Private Sub ログ印刷PToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ログ印刷PToolStripMenuItem.Click
        '印刷データクリア
        PrintData = ""
        Try
            'ログオープン
            FileOpen(1, MyPath & "\MySweetBaby.log", OpenMode.Input)
            'ログファイルを印刷バッファへ展開する
            Do While Not (EOF(1)) 'ファイルの終わりへ来るまで繰り返す
                PrintData = PrintData & LineInput(1) & vbCrLf
            Loop
            '印刷する
            PrintDialog1.Document = PrintDocument1
            ' Print raises PrintPage once per page until a call sets HasMorePages to False.
            If PrintDialog1.ShowDialog() = DialogResult.OK Then
                PrintDocument1.Print()
            End If
            FileClose(1)
        Catch ex As Exception
            FileClose(1)
            MsgBox("(M052) ログデータはありません。", MsgBoxStyle.OkOnly, Me.Text)
        End Try
    End Sub
    '印刷時に発生するイベント
    Dim PrintPos As Integer
    ''' <summary>
    ''' Draws one page of PrintData per call, starting after character PrintPos, and advances
    ''' PrintPos by the count of characters that fit; PrintPos is the only state carried from one
    ''' page to the next.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        'フォントを決める
        Dim Font As New Font("MS明朝", 10.5)
        '印刷対象幅と高さに基づいて１ページあたりの行数を計算する
        Dim printHeight, printWidth, marginLeft, marginTop, LineNum As Integer
        ' The printable area is paper size minus margins, in the page settings' units; for example
        ' an 850 by 1100 paper with 100 margins all round gives 650 wide by 900 high.
        With PrintDocument1.DefaultPageSettings
            '印刷する高さ
            printHeight = .PaperSize.Height - .Margins.Top - .Margins.Bottom
            '印刷する幅
            printWidth = .PaperSize.Width - .Margins.Left - .Margins.Right
            '印刷する左の余白
            marginLeft = .Margins.Left
            '印刷する上の余白
            marginTop = .Margins.Top
        End With
        '横向きの時は幅と高さを逆転する
        If PrintDocument1.DefaultPageSettings.Landscape = True Then
            ' PaperSize is used as stored, so for landscape the two sizes are exchanged here: the
            ' example above becomes 900 wide by 650 high.
            Dim outHeight As Integer
            outHeight = printHeight
            printHeight = printWidth
            printWidth = outHeight
        End If
        '１ページあたりの行数を計算する
        LineNum = CInt(printHeight / Font.Height)

        '印刷する範囲を決める
        Dim PrintArea As New RectangleF(marginLeft, marginTop, printWidth, printHeight)

        '印刷フォーマットを決定
        Dim sf As New StringFormat(StringFormatFlags.LineLimit)

        ' 文字列の印刷バッファからPrintPosより後の文字列を印刷する
        Dim CharNum, LineNumSub As Integer

        ' Mid is 1-based, so PrintPos + 1 resumes right after the last printed character. With LineLimit,
        ' CharNum counts only characters on lines that fit whole. For example, if 1800 of 5000
        ' characters fit, page two starts at Mid(PrintData, 1801).
        e.Graphics.MeasureString(Mid(PrintData, PrintPos + 1), Font, New SizeF(printWidth, printHeight), sf, CharNum, LineNumSub)
        ' Drawn with the same substring, area size and StringFormat as the measurement, so the
        ' characters drawn match CharNum and the next page picks up exactly where this one ends.
        e.Graphics.DrawString(Mid(PrintData, PrintPos + 1), Font, System.Drawing.Brushes.Black, PrintArea, sf)

        ' PrintPos keeps its value between PrintPage calls, so each page continues where the last one
        ' stopped.
        PrintPos = PrintPos + CharNum

        ' PrintPos goes back to 0 only after the last page, so the next preview or print starts from the
        ' top again.
        If PrintPos < PrintData.Length Then
            ' まだ印刷する文字が残っているとき
            '   1ページ分の印刷データを準備できたことを報告する
            e.HasMorePages = True
        Else
            ' すべての文字を印刷し終わったとき
            '   1ページ分の印刷データを準備できなかったことを報告する
            e.HasMorePages = False
            '印刷バッファポインタクリア
            PrintPos = 0
        End If
    End Sub
#End Region
#Region "ページ印刷設定ボタンクリックイベント"
    ''' <summary>
    ''' Starts the dialog from the document's current defaults and copies the result back only on
    ''' OK, so Cancel leaves the page layout used by PrintPage unchanged.
    ''' </summary>
    Private Sub ページプリンタ設定UToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ページプリンタ設定UToolStripMenuItem.Click
        'ページ設定ダイアログを表示
        With PageSetupDialog1
            .Document = PrintDocument1
            .PageSettings = PrintDocument1.DefaultPageSettings
        End With
        If PageSetupDialog1.ShowDialog() = DialogResult.OK Then
            PrintDocument1.DefaultPageSettings = PageSetupDialog1.PageSettings
        End If
    End Sub
#End Region
#Region "ログクリアボタンクリックイベント"
    ''' <summary>
    ''' Deletes the log file; an error such as the file not existing is ignored without any message.
    ''' </summary>
    Private Sub ログクリアCToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ログクリアCToolStripMenuItem.Click
        Try
            Kill(MyPath & "\MySweetBaby.log")
        Catch ex As Exception

        End Try
    End Sub
#End Region
#Region "サーバー設定テストボタンクリックイベント"
    ''' <summary>
    ''' Runs the send test and, only if it passes, the receive test; the send test shows its own
    ''' message on failure, so only the receive result is shown and written through ErrLog here.
    ''' </summary>
    Private Sub サーバ設定テストTToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles サーバ設定テストTToolStripMenuItem.Click
        Dim ReceiveOk As Boolean
        Dim SendOk As Boolean

        ' The test mail body reads these shared fields; Format with an empty pattern gives plain
        ' numbers without zero padding, such as 5 for minute five.
        Nen = Format(Year(Now), "")
        Tsuki = Format(Month(Now), "")
        Nichi = Format(Day(Now), "")
        Ji = Format(Hour(Now), "")
        Hun = Format(Minute(Now), "")
        Byo = Format(Second(Now), "")

        MailSendingTest(SendOk)

        If Not SendOk Then
            Exit Sub
        End If

        MailGetTest(ReceiveOk)

        If Not ReceiveOk Then
            MsgBox("(M053)サーバエラーです。", MsgBoxStyle.OkOnly, "Oh, My Dog!!")
            ErrLog("サーバエラーです。")
        Else
            MsgBox("(M054)サーバ設定テストは正常に終了しました。", MsgBoxStyle.OkOnly, "Oh, My Dog!!")
            ErrLog("サーバ設定テストは正常に終了しました。")
        End If

    End Sub

    ''' <summary>
    ''' Sends a dated test mail from SenderAddr to SenderAddr itself, so MailAddr is only checked
    ''' for being set. rtn starts True and is cleared when a setting is empty or when building or
    ''' sending throws, for example on an address that MailAddress rejects.
    ''' </summary>
    Private Sub MailSendingTest(ByRef rtn As Boolean)
        'メール送信テスト
        If MailAddr <> "" And SMTP <> "" And SenderAddr <> "" Then
            'インスタンスの生成
            Dim msgSend As New MailMessage
            rtn = True
            Try
                '送信元アドレス書式チェック/送信元アドレスと表示名を入れる
                msgSend.From = New MailAddress(SenderAddr, "MySweetBaby")
                '宛先アドレス書式チェック/宛先アドレスを入れる
                msgSend.To.Add(New MailAddress(SenderAddr))
                '件名
                msgSend.Subject = "メール送信テスト(MySweetBaby)"
                '本文
                msgSend.Body = Nen & "年" & _
                               Tsuki & "月" & _
                               Nichi & "日 " & _
                               Ji & "時" & _
                               Hun & "分" & _
                               Byo & "秒" & vbCrLf
                msgSend.Body = msgSend.Body & "メール送信テスト(MySweetBaby)"
                'SMTPサーバを使用して送信
                Dim smpSend As New SmtpClient
                'SMTPサーバアドレス
                smpSend.Host = SMTP
                '送信中マークにする
                Me.Cursor = Cursors.WaitCursor
                'メール送信処理実行
                smpSend.Send(msgSend)
                '標準マークに戻す
                Me.Cursor = Cursors.Default
                'メールオブジェクトリソース開放
                msgSend.Dispose()
                ErrLog(SenderAddr & "へテスト送信しました。")
            Catch ex As Exception
                ' The cursor is restored here as well, since an exception from Send skips the
                ' reset inside the Try block.
                Me.Cursor = Cursors.Default
                MsgBox("(M055)メール送信テストエラーです。", MsgBoxStyle.OkOnly, "MySweetBaby")
                ErrLog("メール送信テストエラーです。")
                rtn = False
            End Try
        Else
            MsgBox("(M056)送信元メールアドレス、通知先メールアドレス、又はSMTPサーバがセットされていません。", MsgBoxStyle.OkOnly, "MySweetBaby")
            ErrLog("送信元メールアドレス、通知先メールアドレス、又はSMTPサーバがセットされていません。")
            rtn = False
        End If
    End Sub

    ''' <summary>
    ''' Passes when the server named by POP3 on port 110 accepts Acct and PWD, returns its message
    ''' list and closes; Rslt stays False if any of those steps throws.
    ''' </summary>
    Private Sub MailGetTest(ByRef Rslt As Boolean)
        Dim pop3server As String = POP3
        Dim username As String = Acct
        Dim password As String = PWD
        Dim i As Integer

        Rslt = False

        Try

            ' POP クラスを初期化します.
            Dim client As New PopClient(pop3server, 110)

            ' ログイン処理を行います.
            client.Login(username, password)

            ' リストを取得します.
            Dim list As ArrayList = client.GetList()
            If list.Count > 0 Then
                For i = 0 To list.Count - 1
                    ' 受信処理
                    Try
                        ' Each listed item is fetched in turn; the first fetch that throws ends
                        ' the loop but does not fail the test, because Rslt is still set to True
                        ' afterwards.
                        client.GetMail(list.Item(i))
                    Catch ex As Exception
                        Exit For
                    End Try
                Next i
            End If

            client.Close()
            Rslt = True
        Catch ex As Exception
        End Try
    End Sub

#End Region
#Region "メール生成・送信タイマー処理"
    ''' <summary>
    ''' GetBitMap runs before picImg.Image is written out as the JPEG. The file name joins the
    ''' unpadded fields directly; for example hour 9, minute 5 and second 30 end the name with
    ''' 9530.jpg.
    ''' </summary>
    Private Sub tmSend_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmSend.Tick

        GetBitMap()

        Nen = Format(Year(Now), "")
        Tsuki = Format(Month(Now), "")
        Nichi = Format(Day(Now), "")
        Ji = Format(Hour(Now), "")
        Hun = Format(Minute(Now), "")
        Byo = Format(Second(Now), "")

        'タイマ送信データのファイルクリア/jpg作成
        TimeJpgName = MyPath & "\time" & Nen & Tsuki & Nichi & Ji & Hun & Byo & ".jpg"
        picImg.Image.Save(TimeJpgName, ImageFormat.Jpeg)

        MailSendingTimer()

    End Sub
    ''' <summary>
    ''' Mails the JPEG named by TimeJpgName to MailAddr. When OverDue is set, the subject and body
    ''' are replaced by a notice and no attachment is added. Send errors only go to ErrLog, with no
    ''' message box.
    ''' </summary>
    Private Sub MailSendingTimer()
        If MailAddr <> "" And SMTP <> "" And SenderAddr <> "" Then
            'インスタンスの生成
            Dim msgSend As New MailMessage
            Try
                '送信元アドレス書式チェック/送信元アドレスと表示名を入れる
                msgSend.From = New MailAddress(SenderAddr, "My Sweet Baby")
                '宛先アドレス書式チェック/宛先アドレスを入れる
                msgSend.To.Add(New MailAddress(MailAddr))
                '件名
                If Not OverDue Then
                    msgSend.Subject = "ママ(^0^)（タイマ送信）"
                Else
                    msgSend.Subject = "MySweetBabyからのお知らせ"
                End If
                '本文
                msgSend.Body = Nen & "年" & _
                               Tsuki & "月" & _
                               Nichi & "日 " & _
                               Ji & "時" & _
                               Hun & "分" & _
                               Byo & "秒" & vbCrLf
                If Not OverDue Then
                    msgSend.Body = msgSend.Body & "タイマ送信です。" & vbCrLf & _
                                                  "そばにいてあげましょう。"
                Else
                    ' The notice replaces the timestamp line rather than being added after it.
                    msgSend.Body = "試用期間を超えているか、登録情報が壊れていますので画像添付は行いません。" & vbCrLf & _
                                   "続けてご使用の場合は登録をお願いします。"

                End If
                '添付ファイル追加（画像）
                Dim attachFile As Attachment
                If Not OverDue Then
                    attachFile = New Attachment(TimeJpgName)
                    msgSend.Attachments.Add(attachFile)
                End If
                'SMTPサーバを使用して送信
                Dim smpSend As New SmtpClient
                'SMTPサーバアドレス
                smpSend.Host = SMTP
                'メール送信処理実行
                smpSend.Send(msgSend)
                'メールオブジェクトリソース開放
                msgSend.Dispose()

                ErrLog(MailAddr & "へタイマ送信しました。")
            Catch ex As Exception
                msgSend.Dispose()
                ErrLog("メールタイマ送信エラーです。")
            End Try
        End If
        'タイマ送信データのファイルクリア
        Try
            ' The JPEG is deleted whether sending succeeded, failed or was never tried because a
            ' setting was empty; a failed delete is ignored.
            Kill(TimeJpgName)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Polling acts only while TimerEnable is set, and Mode True makes MailGet answer matching
    ''' requests.
    ''' </summary>
    Private Sub tmReceive_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmReceive.Tick
        'リクエストメールの受信と応答
        If TimerEnable Then
            MailGet(True)
        End If
    End Sub
    ''' <summary>
    ''' Follows the same pattern as MailSendingTimer but attaches ReqJpgName, which MailGet saves
    ''' just before calling here, and deletes that file afterwards.
    ''' </summary>
    Private Sub MailSendingRequest()
        'リクエストメールへの応答
        If MailAddr <> "" And SMTP <> "" And SenderAddr <> "" Then
            Dim msgSend As New MailMessage
            Try
                msgSend.From = New MailAddress(SenderAddr, "My Sweet Baby")
                msgSend.To.Add(New MailAddress(MailAddr))
                msgSend.Body = Nen & "年" & Tsuki & "月" & Nichi & "日 " & _
                               Ji & "時" & Hun & "分" & Byo & "秒" & vbCrLf
                If Not OverDue Then
                    msgSend.Subject = "ママ(^0^)（リクエスト応答）"
                    msgSend.Body = msgSend.Body & "リクエストにお応えします。" & vbCrLf & _
                                                  "今の赤ちゃんの様子です。"
                    msgSend.Attachments.Add(New Attachment(ReqJpgName))
                Else
                    msgSend.Subject = "MySweetBabyからのお知らせ"
                    msgSend.Body = "試用期間を超えているか、登録情報が壊れていますので画像添付は行いません。" & vbCrLf & _
                                   "続けてご使用の場合は登録をお願いします。"
                End If
                Dim smpSend As New SmtpClient
                smpSend.Host = SMTP
                smpSend.Send(msgSend)
                msgSend.Dispose()

                ErrLog(MailAddr & "へリクエスト応答しました。")
            Catch ex As Exception
                msgSend.Dispose()
                ErrLog("メールリクエスト応答エラーです。")
            End Try
        End If
        'リクエスト応答データのファイルクリア
        Try
            Kill(ReqJpgName)
        Catch ex As Exception
        End Try
    End Sub
#End Region
#Region "メールの取得"
    ''' <summary>
    ''' Downloads every mail into the MySweetBabyWork folder with bobj.RcvMail and reads fields from
    ''' each. A mail counts as a request when all three content checks pass and its date is later
    ''' than LastDateTime. With Mode True each request gets a fresh image reply. With Mode False
    ''' LastDateTime is still advanced, so those mails are not answered later. Any exception ends
    ''' the run silently.
    ''' </summary>
    Private Sub MailGet(ByVal Mode As Boolean)

        Dim objArray As Object
        Dim MailNo As String
        Dim path As String
        Dim objTmpMail As Object
        Dim srctime As DateTime
        Dim ix As Integer

        Try
            'ファイル保存先の設定
            path = MyPath & "\MySweetBabyWork"
            'メール受信処理の実行
            objArray = bobj.RcvMail(POP3, Acct, PWD, "SAVEALL", path)
            ' srctime holds the newest accepted mail date so far and starts from the stored
            ' LastDateTime.
            srctime = LastDateTime
            'メール受信処理状況の表示
            If IsArray(objArray) Then
                'メール毎のヘッダー情報出力
                For Each MailNo In objArray
                    'ヘッダー出力
                    objTmpMail = bobj.ReadMail(MailNo, "subject:from:date:nofile:", path)
                    If IsArray(objTmpMail) Then
                        ' ix counts passed checks out of three: field 1 contains MailAddr, field 0
                        ' contains ReceiveSubject, field 4 contains ReceiveContents, with an empty
                        ' setting counting as passed and all comparisons case-sensitive. For
                        ' example, a matching sender with an empty ReceiveSubject and a body
                        ' lacking ReceiveContents scores 2, and the mail is skipped.
                        ix = 0
                        '送信先アドレスチェック
                        If InStr(objTmpMail(1), MailAddr, CompareMethod.Binary) > 0 Then ix = ix + 1
                        '件名チェック
                        If ReceiveSubject = "" Then
                            ix = ix + 1
                        Else
                            If InStr(objTmpMail(0), ReceiveSubject, CompareMethod.Binary) > 0 Then ix = ix + 1
                        End If
                        '本文チェック
                        If ReceiveContents = "" Then
                            ix = ix + 1
                        Else
                            ' The body counts when it holds the configured text anywhere, from
                            ' its first character on, as Subject and From do.
                            If InStr(objTmpMail(4), ReceiveContents, CompareMethod.Binary) > 0 Then ix = ix + 1
                        End If
                        '３点セットで来た場合で
                        If ix = 3 Then
                            ' The first six characters are dropped before parsing. A mail whose
                            ' date does not parse is passed over.
                            'ファイル書込み時間が前回書込み時間を超えているかチェック
                            If DateTime.TryParse(Mid(objTmpMail(2), 7), CurrentDateTime) AndAlso CurrentDateTime > LastDateTime Then
                                '起動時刻を超えている場合のみ取り込む('２．起動時刻を超えているかどうかをチェック
                                If CurrentDateTime > srctime Then
                                    ' LastDateTime is set to srctime after each accepted mail, so
                                    ' a later mail in the same batch must be newer than every mail
                                    ' accepted before it.
                                    srctime = CurrentDateTime
                                End If
                                '画像保存
                                If Mode Then
                                    Nen = Format(Year(Now), "")
                                    Tsuki = Format(Month(Now), "")
                                    Nichi = Format(Day(Now), "")
                                    Ji = Format(Hour(Now), "")
                                    Hun = Format(Minute(Now), "")
                                    Byo = Format(Second(Now), "")

                                    ErrLog("送信日時" & Mid(objTmpMail(2), 7) & "のリクエスト受信しました。")

                                    GetBitMap()

                                    'タイマ送信データのファイルクリア/jpg作成
                                    ReqJpgName = MyPath & "\Req" & Nen & Tsuki & Nichi & Ji & Hun & Byo & ".jpg"
                                    ' ReqJpgName has to be set and the file saved before
                                    ' MailSendingRequest, which attaches it and then deletes it.
                                    picImg.Image.Save(ReqJpgName, ImageFormat.Jpeg)

                                    MailSendingRequest()
                                End If
                                LastDateTime = srctime
                                ' The registry copy, written in the general date/time pattern,
                                ' holds the newest handled mail date.
                                SetReg("Software\MySweetBaby", "LastDateTime", LastDateTime.ToString("G"))
                            End If
                        End If
                    End If
                Next
            End If

            ' Deleting and recreating the folder clears the mails saved by RcvMail before the next
            ' poll; this step is skipped if anything above threw.
            Directory.Delete(MyPath & "\MySweetBabyWork", True)

            Directory.CreateDirectory(MyPath & "\MySweetBabyWork")

        Catch ex As Exception

        End Try

    End Sub
#End Region
End Class
