''' <summary>
''' Runs frmMain's alarm, timer and request-reply mails against SMTP and POP3 servers on localhost,
''' and reads what was delivered from the Maildir named by MAILDIR through FormTest.Mails. Filled
''' sets every mail field and shortens tmWatch. Each test then picks its mode, shortens the other
''' timers it needs, and clicks cmdWatch. Dialogs answers the M060 question yes, which lets the
''' watch start. The camera frames passed in decide whether a picture changes between ticks: white
''' then black changes, a single white frame never does.
''' </summary>
Public Class MailTests
    Inherits FormTest

    ''' <summary>
    ''' The body of every request that the tests send to baby@localhost.
    ''' </summary>
    Private Const Body As String = "すぐ戻るからね。" & vbCrLf & "いい子にしててね。"

    ''' <summary>frmMain with every mail setting filled for the hosts of run.sh, its watch timer fast.</summary>
    Private Function Filled(ParamArray frames As Color()) As frmMain
        Dim f = OpenMain(frames)
        f.txtAddr.Text = "mama@localhost"
        f.txtSenderAddr.Text = "baby@localhost"
        f.txtSMTP.Text = "localhost"
        f.txtPOP3.Text = "localhost"
        f.txtAcct.Text = "baby"
        f.txtPWD.Text = "secret"
        ' At 20 ms a tick the watch reaches its alarm within a second or two instead of waiting
        ' for the form's own interval.
        f.tmWatch.Interval = 20
        Return f
    End Function

    Private Shared Sub SendRequest(from As String, subject As String)
        Using client As New System.Net.Mail.SmtpClient("localhost"), msg As New System.Net.Mail.MailMessage(from, "baby@localhost", subject, Body)
            client.Send(msg)
        End Using
    End Sub

    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub MovementMailsThePictureAndDisposesOrKeepsIt(dispose As Boolean)
        ' Two differing frames give the movement that sets off the alarm mail.
        Dim f = Filled(Color.White, Color.Black)
        If Not dispose Then f.rdKeep.PerformClick()
        f.cmdWatch.PerformClick()
        Assert.True(Dialogs.Said("M060"))
        Assert.Equal("監視中", f.cmdWatch.Text)
        Assert.True(WaitFor(Function() Mails("赤ちゃん活動開始").Any()))
        Dim mail = Mails("赤ちゃん活動開始").Single()
        Assert.Equal("mama@localhost", mail.To.Mailboxes.Single().Address)
        Assert.EndsWith(".jpg", mail.Attachments.Single().ContentDisposition.FileName)
        Assert.Contains("mama@localhostへアラーム送信しました。", Log())
        ' JpgName is the alarm picture's file; it is still there afterwards only when rdKeep was
        ' chosen.
        Assert.Equal(Not dispose, File.Exists(JpgName))
        Assert.True(f.tmIntvl.Enabled)
    End Sub

    <Theory>
    <InlineData("txtAddr", "M0040")>
    <InlineData("txtSenderAddr", "M0041")>
    <InlineData("txtSMTP", "M0042")>
    <InlineData("txtPOP3", "M0043")>
    <InlineData("txtAcct", "M0044")>
    <InlineData("txtPWD", "M0045")>
    <InlineData("txtSubject", "M0046")>
    <InlineData("txtContents", "M0047")>
    Public Sub AMissingSettingStopsTheWatchWithItsMessage(field As String, code As String)
        Dim f = Filled(Color.White)
        ' rdRes is switched on for every case, and each of the eight fields is blanked in turn.
        f.rdRes.PerformClick()
        f.Controls.Find(field, True).Single().Text = ""
        f.cmdWatch.PerformClick()
        ' Exactly two messages in order: the start question, then the blanked field's own code.
        ' Substring keeps the text from the last "(", so a message ending in "(M0042)" gives
        ' "(M0042)".
        Assert.Equal({"(M060)", "(" & code & ")"}, Dialogs.Seen.Select(Function(s) s.Substring(s.LastIndexOf("("c))))
        Assert.Equal("監視開始", f.cmdWatch.Text)
        Assert.False(f.tmWatch.Enabled)
    End Sub

    <Fact>
    Public Sub PastTheTrialTheAlarmSendsNothingAndTheTimerMailNoPicture()
        Dim f = Filled(Color.White, Color.Black)
        f.cmbTimer.SelectedItem = "1"
        ' OverDue is shared state the form reads; True makes it act as past the trial period.
        OverDue = True
        f.cmdWatch.PerformClick()
        ' After the alarm, which comes at the 22nd watch tick: each picture taken steps the camera on.
        f.tmSend.Interval = 1000
        ' Waits until the log mentions the trial period and the timer mail has arrived; the checks
        ' below then show no alarm mail was sent and the timer mail carries no picture.
        Assert.True(WaitFor(Function() Log().Contains("試用期間超過") And Mails("MySweetBabyからのお知らせ").Any()))
        Assert.Empty(Mails("赤ちゃん活動開始"))
        Assert.Empty(Mails("MySweetBabyからのお知らせ").First().Attachments)
    End Sub

    <Fact>
    Public Sub TimerMailGoesOutWithThePicture()
        Dim f = Filled(Color.White)
        f.cmbTimer.SelectedItem = "1"
        f.cmdWatch.PerformClick()
        ' Timer setting "1" gives 60000 ms, one minute; 200 ms then lets the test see the mail
        ' soon.
        Assert.Equal(60000, f.tmSend.Interval)
        f.tmSend.Interval = 200
        Assert.True(WaitFor(Function() Mails("ママ(^0^)（タイマ送信）").Any()))
        Assert.EndsWith(".jpg", Mails("ママ(^0^)（タイマ送信）").First().Attachments.Single().ContentDisposition.FileName)
        Assert.Contains("mama@localhostへタイマ送信しました。", Log())
    End Sub

    <Fact>
    Public Sub OnlyTheParentsRequestWithTheSubjectIsAnsweredWithAPicture()
        Dim f = Filled(Color.White)
        f.rdRes.PerformClick()
        f.tmReceive.Interval = 300
        f.cmdWatch.PerformClick()
        ' Lets tmReceive poll a few times before any request exists.
        Threading.Thread.Sleep(1100)
        ' A request whose date does not parse is passed over, and the ones after it are answered.
        Dim odd = MimeKit.MimeMessage.CreateFromMailMessage(New System.Net.Mail.MailMessage("mama@localhost", "baby@localhost", "Hello baby", Body))
        odd.Headers("Date") = "Wed, 16 Dec 2026 11:00:00 +0900 (JST)"
        ' Written straight into the Maildir, bypassing SMTP, so the Date header reaches the
        ' program as set here.
        odd.WriteTo(Path.Combine(Environment.GetEnvironmentVariable("MAILDIR"), "new", "odd"))
        ' WaitFor on a condition that is never true keeps the form's timers running for 1 s, where
        ' Sleep would block them.
        WaitFor(Function() False, 1)
        ' Of these three, only the last has both the parent's address and the configured subject,
        ' so it alone must be answered.
        SendRequest("other@localhost", "Hello baby")
        SendRequest("mama@localhost", "Hi")
        SendRequest("mama@localhost", "Hello baby")
        Assert.True(WaitFor(Function() Mails("ママ(^0^)（リクエスト応答）").Any()))
        ' Two more seconds let any second reply arrive before Single checks that there is exactly
        ' one.
        WaitFor(Function() False, 2)
        Dim reply = Mails("ママ(^0^)（リクエスト応答）").Single()
        Assert.Equal("mama@localhost", reply.To.Mailboxes.Single().Address)
        Assert.EndsWith(".jpg", reply.Attachments.Single().ContentDisposition.FileName)
        Assert.Contains("mama@localhostへリクエスト応答しました。", Log())
        ' ReqJpgName, the reply's picture file, is removed once the reply has gone out.
        Assert.False(File.Exists(ReqJpgName))
    End Sub

    <Fact>
    Public Sub ServerTestSaysM054WhenBothHostsWorkAndM053OrM055WhenNot()
        Dim f = Filled(Color.White)
        f.サーバ設定テストTToolStripMenuItem.PerformClick()
        Assert.True(Dialogs.Said("M054"))
        Assert.True(WaitFor(Function() Mails("メール送信テスト(MySweetBaby)").Any()))
        Assert.Contains("サーバ設定テストは正常に終了しました。", Log())

        ' A wrong password must turn the result into M053.
        f.txtPWD.Text = "wrong"
        f.サーバ設定テストTToolStripMenuItem.PerformClick()
        Assert.True(Dialogs.Said("M053"))

        ' Names under .invalid never resolve, so the SMTP host cannot be reached; this gives M055.
        ' txtPWD is still wrong at this point.
        f.txtSMTP.Text = "nohost.invalid"
        f.サーバ設定テストTToolStripMenuItem.PerformClick()
        Assert.True(Dialogs.Said("M055"))
    End Sub

End Class
