' Runs the main form's startup, shutdown and test start. On load, InitialProcess reads mail
' settings, sensitivity, detection-area corners and send timer from the registry key
' Software\MySweetBaby through GetReg/SetReg, writing defaults back for missing or rejected
' values. LoadDeviceList then fills lstCam with capture drivers. The area corners pass through
' GetArea (bounds against picCam) and CheckArea (order among corners) into the shared XY array,
' which ReLine draws and FormClosing saves. cmdTest_Click resets the test state, opens the camera
' preview through CamStart and enables tmTest.
Option Strict Off
Option Explicit On
Partial Public Class frmMain
	
	Inherits System.Windows.Forms.Form
    Private Sub 終了XToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 終了XToolStripMenuItem.Click
        Me.Close()
    End Sub
    Private Sub cmdEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEnd.Click
        Me.Close()
    End Sub

    Private Sub バージョンAToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles バージョンAToolStripMenuItem.Click
        frmAbout.ShowDialog()
        frmAbout.Close()
    End Sub

    ''' <summary>
    ''' InitialProcess runs before LoadDeviceList, so settings and area lines are ready before any
    ''' camera check. With no drivers, Close is called but the handler carries on, so the mode and
    ''' status flags below are still reset.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call InitialProcess()
        Call LoadDeviceList()
        ' TargetCam starts at 0, the first listed driver, until the user double-clicks another
        ' entry.
        CamCount = lstCam.Items.Count()
        If (CamCount > 0) Then
            txtCam.Text = lstCam.Items(0).ToString
            TargetCam = 0
        Else
            MsgBox("カメラドライバがインストールされていません。MySweetBabyを終了します。(M003)")
            Me.Close()
        End If
        MouseMode = 0
        CamMode = False
        TestStatus = False
        AlarmStatus = False
    End Sub
    ''' <summary>
    ''' Each text setting is read and copied into its field and text box. An empty value is written
    ''' back, either as an empty string or as a default, so every key exists after the first run.
    ''' The order matters for the area: XYB must hold picCam's edges before GetArea is called, and
    ''' ReLine needs the final XY.
    ''' </summary>
    Private Sub InitialProcess()
        Dim SubKey As String
        Dim KeyName As String
        Dim Kekka As String

        SubKey = "Software\MySweetBaby"
        KeyName = "MailAddr"
        MailAddr = GetReg(SubKey, KeyName)
        If MailAddr = "" Then
            SubKey = "Software\MySweetBaby"
            KeyName = "MailAddr"
            SetReg(SubKey, KeyName, "")
        End If
        txtAddr.Text = MailAddr

        SubKey = "Software\MySweetBaby"
        KeyName = "SMTP"
        SMTP = GetReg(SubKey, KeyName)
        If SMTP = "" Then
            SubKey = "Software\MySweetBaby"
            KeyName = "SMTP"
            SetReg(SubKey, KeyName, "")
        End If
        txtSMTP.Text = SMTP

        SubKey = "Software\MySweetBaby"
        KeyName = "POP3"
        POP3 = GetReg(SubKey, KeyName)
        If POP3 = "" Then
            SubKey = "Software\MySweetBaby"
            KeyName = "POP3"
            SetReg(SubKey, KeyName, "")
        End If
        txtPOP3.Text = POP3

        SubKey = "Software\MySweetBaby"
        KeyName = "Acct"
        Acct = GetReg(SubKey, KeyName)
        If Acct = "" Then
            SubKey = "Software\MySweetBaby"
            KeyName = "Acct"
            SetReg(SubKey, KeyName, "")
        End If
        txtAcct.Text = Acct

        SubKey = "Software\MySweetBaby"
        KeyName = "PWD"
        PWD = GetReg(SubKey, KeyName)
        If PWD = "" Then
            SubKey = "Software\MySweetBaby"
            KeyName = "PWD"
            SetReg(SubKey, KeyName, "")
        End If
        txtPWD.Text = PWD

        SubKey = "Software\MySweetBaby"
        KeyName = "ReceiveSubject"
        ReceiveSubject = GetReg(SubKey, KeyName)
        ' A missing subject or body gets a default text, which is also stored so later runs read
        ' it back.
        If ReceiveSubject = "" Then
            ReceiveSubject = "Hello baby"
            SubKey = "Software\MySweetBaby"
            KeyName = "ReceiveSubject"
            SetReg(SubKey, KeyName, ReceiveSubject)
        End If
        txtSubject.Text = ReceiveSubject

        SubKey = "Software\MySweetBaby"
        KeyName = "ReceiveContents"
        ReceiveContents = GetReg(SubKey, KeyName)
        If ReceiveContents = "" Then
            ReceiveContents = "すぐ戻るからね。" & vbCrLf & "いい子にしててね。"
            SubKey = "Software\MySweetBaby"
            KeyName = "ReceiveContents"
            SetReg(SubKey, KeyName, ReceiveContents)
        End If
        txtContents.Text = ReceiveContents

        SubKey = "Software\MySweetBaby"
        KeyName = "SenderAddr"
        SenderAddr = GetReg(SubKey, KeyName)
        If SenderAddr = "" Then
            SubKey = "Software\MySweetBaby"
            KeyName = "SenderAddr"
            SetReg(SubKey, KeyName, "")
        End If
        txtSenderAddr.Text = SenderAddr

        SubKey = "Software\MySweetBaby"
        KeyName = "ReqRes"
        Kekka = GetReg(SubKey, KeyName)
        ' ReqRes is True only for the exact value "Y". An empty value is stored as "N". Any other
        ' non-empty value leaves ReqRes False and is not rewritten.
        ReqRes = False
        If Kekka = "Y" Then
            ReqRes = True
            rdRes.Checked = True
        End If
        If Kekka = "" Then
            SubKey = "Software\MySweetBaby"
            KeyName = "ReqRes"
            SetReg(SubKey, KeyName, "N")
        End If

        SubKey = "Software\MySweetBaby"
        KeyName = "JpgDispose"
        Kekka = GetReg(SubKey, KeyName)
        ' JpgDispose is True unless the stored value is exactly "N". An empty value is initialised to
        ' "Y".
        JpgDispose = True
        If Kekka = "N" Then
            JpgDispose = False
            rdKeep.Checked = True
        End If
        If Kekka = "" Then
            SubKey = "Software\MySweetBaby"
            KeyName = "JpgDispose"
            SetReg(SubKey, KeyName, "Y")
        End If

        ' Rate keeps a stored value only if it is numeric and above zero. "0", "-3" or "abc" all
        ' lead to SetRate(4), which stores "4" and sets Rate.
        Rate = 4
        SubKey = "Software\MySweetBaby"
        KeyName = "Rate"
        Kekka = GetReg(SubKey, KeyName)
        If Kekka <> "" Then
            If IsNumeric(Kekka) Then
                Rate = Val(Kekka)
                If Rate <= 0 Then
                    SetRate(4)
                End If
            Else
                SetRate(4)
            End If
        Else
            SetRate(4)
        End If
        ' The TrackBar setter rejects values outside trSense's Minimum..Maximum, so Rate has to
        ' lie in that range.
        trSense.Value = Rate
        ' XYB holds picCam's corners. The first subscript is 1 for X and 2 for Y. The second is 1
        ' for top-left, 2 for bottom-left, 3 for bottom-right and 4 for top-right. Example: Left
        ' 10, Top 20, Width 320, Height 240 gives XYB(1,3)=330 and XYB(2,3)=260.
        XYB(1, 1) = picCam.Left
        XYB(2, 1) = picCam.Top
        XYB(1, 2) = picCam.Left
        XYB(2, 2) = picCam.Top + picCam.Height
        XYB(1, 3) = picCam.Left + picCam.Width
        XYB(2, 3) = picCam.Top + picCam.Height
        XYB(1, 4) = picCam.Left + picCam.Width
        XYB(2, 4) = picCam.Top

        ' The chain stops at the first corner value GetArea rejects, leaving Flg 1 (missing or
        ' non-numeric) or 2 (outside picCam). Values after that point stay as they were in XY.
        Dim Flg As Integer
        Call GetArea(1, 1, "X1", Flg)
        If Flg = 0 Then
            Call GetArea(2, 1, "Y1", Flg)
            If Flg = 0 Then
                Call GetArea(1, 2, "X2", Flg)
                If Flg = 0 Then
                    Call GetArea(2, 2, "Y2", Flg)
                    If Flg = 0 Then
                        Call GetArea(1, 3, "X3", Flg)
                        If Flg = 0 Then
                            Call GetArea(2, 3, "Y3", Flg)
                            If Flg = 0 Then
                                Call GetArea(1, 4, "X4", Flg)
                            End If
                            If Flg = 0 Then
                                Call GetArea(2, 4, "Y4", Flg)
                            End If
                        End If
                    End If
                End If
            End If
        End If
        ' All eight order checks run whatever the chain returned. They compare each value with a
        ' neighbouring corner in XY. Example: X1=200 with X4=150 fails because the top-left X must
        ' be less than the top-right X.
        CheckArea(1, 1, "X1", Flg)
        CheckArea(2, 1, "Y1", Flg)
        CheckArea(1, 2, "X2", Flg)
        CheckArea(2, 2, "Y2", Flg)
        CheckArea(1, 3, "X3", Flg)
        CheckArea(2, 3, "Y3", Flg)
        CheckArea(1, 4, "X4", Flg)
        CheckArea(2, 4, "Y4", Flg)
        ' Flg is only ever set to 2 in CheckArea and never cleared, so a failure from the GetArea
        ' chain or any ordering check below leads to the whole default area being written back.
        If Flg <> 0 Then
            ' The fallback area is the rectangle (78,198)–(270,341). It is stored with
            ' Format(...,"") as plain integer text, which is the form GetArea parses.
            XY(1, 1) = 78
            XY(2, 1) = 198
            XY(1, 2) = 78
            XY(2, 2) = 341
            XY(1, 3) = 270
            XY(2, 3) = 341
            XY(1, 4) = 270
            XY(2, 4) = 198
            SubKey = "Software\MySweetBaby"
            KeyName = "X1"
            SetReg(SubKey, KeyName, Format(XY(1, 1), ""))
            SubKey = "Software\MySweetBaby"
            KeyName = "Y1"
            SetReg(SubKey, KeyName, Format(XY(2, 1), ""))
            SubKey = "Software\MySweetBaby"
            KeyName = "X2"
            SetReg(SubKey, KeyName, Format(XY(1, 2), ""))
            SubKey = "Software\MySweetBaby"
            KeyName = "Y2"
            SetReg(SubKey, KeyName, Format(XY(2, 2), ""))
            SubKey = "Software\MySweetBaby"
            KeyName = "X3"
            SetReg(SubKey, KeyName, Format(XY(1, 3), ""))
            SubKey = "Software\MySweetBaby"
            KeyName = "Y3"
            SetReg(SubKey, KeyName, Format(XY(2, 3), ""))
            SubKey = "Software\MySweetBaby"
            KeyName = "X4"
            SetReg(SubKey, KeyName, Format(XY(1, 4), ""))
            SubKey = "Software\MySweetBaby"
            KeyName = "Y4"
            SetReg(SubKey, KeyName, Format(XY(2, 4), ""))
        End If
        Call ReLine()

        SubKey = "Software\MySweetBaby"
        KeyName = "Timer"
        Kekka = GetReg(SubKey, KeyName)
        ' Only the listed minute counts are accepted. Anything else, empty included, is replaced
        ' by the fixed text shown in cmbTimer, stored back, and gives TimeValue 0. Example: "5"
        ' gives 5*60*1000 = 300000 milliseconds.
        If (Kekka <> "1") And (Kekka <> "2") And (Kekka <> "5") And (Kekka <> "10") And (Kekka <> "15") And (Kekka <> "20") And (Kekka <> "30") And (Kekka <> "60") And (Kekka <> "90") And (Kekka <> "120") Then
            Kekka = "送信しない"
            SubKey = "Software\MySweetBaby"
            KeyName = "Timer"
            SetReg(SubKey, KeyName, Kekka)
            TimeValue = 0
        Else
            TimeValue = CInt(Val(Kekka) * 60 * 1000)
        End If
        cmbTimer.Text = Kekka
    End Sub
    ''' <summary>
    ''' Writes back what the user changed, in the keys and forms that InitialProcess reads.
    ''' </summary>
    Private Sub frmMain_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Dim SubKey As String = "Software\MySweetBaby"
        SetReg(SubKey, "MailAddr", MailAddr)
        SetReg(SubKey, "SMTP", SMTP)
        SetReg(SubKey, "POP3", POP3)
        SetReg(SubKey, "Acct", Acct)
        SetReg(SubKey, "PWD", PWD)
        SetReg(SubKey, "ReceiveSubject", ReceiveSubject)
        SetReg(SubKey, "ReceiveContents", ReceiveContents)
        SetReg(SubKey, "SenderAddr", SenderAddr)
        SetReg(SubKey, "ReqRes", If(ReqRes, "Y", "N"))
        SetReg(SubKey, "JpgDispose", If(JpgDispose, "Y", "N"))
        ' SetRate stores Rate under the "Rate" key in the same text form that InitialProcess
        ' parses.
        SetRate(Rate)
        ' Builds the keys X1..X4 and Y1..Y4 that GetArea reads at startup.
        For i As Integer = 1 To 4
            SetReg(SubKey, "X" & i, Format(XY(1, i), ""))
            SetReg(SubKey, "Y" & i, Format(XY(2, i), ""))
        Next
    End Sub
    ''' <summary>
    ''' Places the four edge lines from the corners in XY. The left (ln12) and right (ln34) lines
    ''' are vertical and the top (ln41) and bottom (ln23) lines are horizontal. The +1 makes each
    ''' length inclusive of both end points. Example with the default area: ln12 height 341-198+1 =
    ''' 144, ln23 width 270-78+1 = 193.
    ''' </summary>
    Private Sub ReLine()
        ln12.Left = XY(1, 1)
        ln12.Top = XY(2, 1)
        ln12.Height = XY(2, 2) - XY(2, 1) + 1
        ln23.Left = XY(1, 2)
        ln23.Top = XY(2, 2)
        ln23.Width = XY(1, 3) - XY(1, 2) + 1
        ln34.Left = XY(1, 4)
        ln34.Top = XY(2, 4)
        ln34.Height = XY(2, 3) - XY(2, 4) + 1
        ln41.Left = XY(1, 1)
        ln41.Top = XY(2, 1)
        ln41.Width = XY(1, 4) - XY(1, 1) + 1
    End Sub
    ''' <summary>
    ''' Keeps the registry value and the Rate field in step. Callers use it to replace an invalid or
    ''' missing rate.
    ''' </summary>
    Private Sub SetRate(ByVal f As Integer)
        Dim SubKey As String
        Dim KeyName As String
        SubKey = "Software\MySweetBaby"
        KeyName = "Rate"
        SetReg(SubKey, KeyName, Format(f, ""))
        Rate = f
    End Sub
    ''' <summary>
    ''' Reads one coordinate from key RK and stores it in XY(PntXY, PntIdx) only when it passes. Flg
    ''' is reset to 0 on entry. It ends as 1 when the value is empty or non-numeric, and as 2 when
    ''' the value is not strictly inside picCam's edges or PntIdx is outside 1..4. Example: Left 10,
    ''' Width 320 accepts X from 11 to 329. CInt rounds Val's result, with halves going to the even
    ''' number, so "12.5" becomes 12.
    ''' </summary>
    Private Sub GetArea(ByVal PntXY As Integer, ByVal PntIdx As Integer, ByVal RK As String, ByRef Flg As Integer)
        Flg = 0
        Dim SubKey As String
        Dim KeyName As String
        SubKey = "Software\MySweetBaby"
        KeyName = RK
        Dim Rtn As String
        Dim f As Integer
        Rtn = GetReg(SubKey, KeyName)
        If Rtn = "" Then
            Flg = 1 ' レジストリ何もなし
            Exit Sub
        End If
        If Not IsNumeric(Rtn) Then
            Flg = 1
            Exit Sub
        End If
        ' Every branch below uses the same bounds, because corners 1 and 2 share XYB's left X and
        ' all corners share its top and bottom Y.
        f = CInt(Val(Rtn))
        Select Case PntIdx
            Case 1
                If PntXY = 1 Then
                    If f > XYB(1, 1) And f < XYB(1, 4) Then
                        Flg = 0
                    Else
                        Flg = 2
                        Exit Sub
                    End If
                Else
                    If f > XYB(2, 1) And f < XYB(2, 2) Then
                        Flg = 0
                    Else
                        Flg = 2
                        Exit Sub
                    End If
                End If
            Case 2
                If PntXY = 1 Then
                    If f > XYB(1, 2) And f < XYB(1, 3) Then
                        Flg = 0
                    Else
                        Flg = 2
                        Exit Sub
                    End If
                Else
                    If f > XYB(2, 1) And f < XYB(2, 2) Then
                        Flg = 0
                    Else
                        Flg = 2
                        Exit Sub
                    End If
                End If
            Case 3
                If PntXY = 1 Then
                    If f > XYB(1, 1) And f < XYB(1, 4) Then
                        Flg = 0
                    Else
                        Flg = 2
                        Exit Sub
                    End If
                Else
                    If f > XYB(2, 1) And f < XYB(2, 2) Then
                        Flg = 0
                    Else
                        Flg = 2
                        Exit Sub
                    End If
                End If
            Case 4
                If PntXY = 1 Then
                    If f > XYB(1, 1) And f < XYB(1, 4) Then
                        Flg = 0
                    Else
                        Flg = 2
                        Exit Sub
                    End If
                Else
                    If f > XYB(2, 1) And f < XYB(2, 2) Then
                        Flg = 0
                    Else
                        Flg = 2
                        Exit Sub
                    End If
                End If
            Case Else
                Flg = 2
                Exit Sub
        End Select
        XY(PntXY, PntIdx) = f
    End Sub
    ''' <summary>
    ''' Checks one coordinate in XY against its neighbouring corner. Left corners must be left of
    ''' right corners, and top corners above bottom ones. Flg is set to 2 on failure and otherwise
    ''' left untouched. For the Y of corner 1 the test is a strict "&gt;", so Y1 equal to Y2 passes.
    ''' The other comparisons also reject equal values.
    ''' </summary>
    Private Sub CheckArea(ByVal PntXY As Integer, ByVal PntIdx As Integer, ByVal RK As String, ByRef Flg As Integer)
        Dim f As Integer
        f = XY(PntXY, PntIdx)
        Select Case PntIdx
            Case 1
                If PntXY = 1 Then
                    If f >= XY(1, 4) Then
                        Flg = 2
                        Exit Sub
                    End If
                Else
                    If f > XY(2, 2) Then
                        Flg = 2
                        Exit Sub
                    End If
                End If
            Case 2
                If PntXY = 1 Then
                    If f >= XY(1, 3) Then
                        Flg = 2
                        Exit Sub
                    End If
                Else
                    If f <= XY(2, 1) Then
                        Flg = 2
                        Exit Sub
                    End If
                End If
            Case 3

                If PntXY = 1 Then
                    If f <= XY(1, 2) Then
                        Flg = 2
                        Exit Sub
                    End If
                Else
                    If f <= XY(2, 4) Then
                        Flg = 2
                        Exit Sub
                    End If
                End If
            Case 4
                If PntXY = 1 Then
                    If f <= XY(1, 1) Then
                        Flg = 2
                        Exit Sub
                    End If
                Else
                    If f >= XY(2, 2) Then
                        Flg = 2
                        Exit Sub
                    End If
                End If
            ' A corner index outside 1..4 counts as a failure.
            Case Else
                Flg = 2
                Exit Sub
        End Select
    End Sub
    ''' <summary>
    ''' Asks for driver descriptions at indices 0, 1, 2 and so on, adding each one found, until the
    ''' first index where the call returns False. Name is a 100-character space buffer that the call
    ''' fills, and Trim drops the padding.
    ''' </summary>
    Private Sub LoadDeviceList()
        Try
            Dim iDev As Boolean
            Dim Name As String = Space(100)
            Dim Version As String = Space(100)
            Dim Cnt As Integer = 0
            Do
                iDev = capGetDriverDescriptionA(CShort(Cnt), Name, 100, Version, 100)
                If iDev Then
                    lstCam.Items.Add(Name.Trim())
                End If
                Cnt = Cnt + 1
            Loop While iDev
        Catch ex As Exception
            ' If enumeration throws, each running process named MySweetBaby is offered for
            ' termination, one prompt per process.
            Dim Kobetsu As Diagnostics.Process
            For Each Kobetsu In Diagnostics.Process.GetProcessesByName("MySweetBaby")
                Dim rc As MsgBoxResult
                rc = MsgBox("MySweetBabyはカメラドライバ一覧を取り込むことが出来ませんでした。" & Kobetsu.ProcessName & "を終了しますか？(M002)", MsgBoxStyle.YesNo, "MySweetBaby")
                If rc = MsgBoxResult.Yes Then
                    Kobetsu.Kill()
                    If rc = MsgBoxResult.No Then
                        Windows.Forms.Application.DoEvents()
                    End If
                End If
            Next Kobetsu
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Double-clicking an entry makes it the camera that the next test opens through CamStart.
    ''' </summary>
    Private Sub lstCam_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstCam.DoubleClick
        txtCam.Text = lstCam.SelectedItem
        TargetCam = lstCam.SelectedIndex
    End Sub
    ''' <summary>
    ''' The controls and menu are locked and the form is kept on top while the test runs. The reset
    ''' steps inside the If run only when no test is active yet. The camera start and timer start
    ''' run every time.
    ''' </summary>
    Private Sub cmdTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTest.Click
        Me.TopMost = True
        cmdSus.Enabled = True
        cmdHlt.Enabled = True
        cmdTest.Text = "テスト中"
        cmdTest.Enabled = False
        If Not TestStatus Then
            lstCam.Enabled = False
            cmdWatch.Enabled = False
            cmdEnd.Enabled = False
            MenuStrip1.Enabled = False
            TestStartStatus = True
            ' VB upper bounds are inclusive, so ScoreTable becomes 33 × 25 × 2 and is emptied for
            ' a fresh test. ScoreInit marks it as newly cleared.
            ReDim ScoreTable(32, 24, 1)
            ScoreInit = True
            picAdjust.Image = Nothing
            Windows.Forms.Application.DoEvents()
            Dim X As Integer
            ' Positions lnBorder on picAdjust in proportion to the sensitivity, with a higher
            ' value placed higher. Example: Top 100, Height 200, Maximum 10, Value 4 gives 100 +
            ' 20 * 6 = 220.
            X = picAdjust.Top + (picAdjust.Height / trSense.Maximum) * (trSense.Maximum - trSense.Value)
            lnBorder.Top = X
            Windows.Forms.Application.DoEvents()
        End If
        Call CamStart(TargetCam, picCam)
        Windows.Forms.Application.DoEvents()
        ' The counter is reset before tmTest is enabled, so the first tick starts from zero.
        TestCounter = 0
        tmTest.Enabled = True
        TestStatus = True
    End Sub
    ''' <summary>
    ''' Stores the chosen camera index in the shared iDevice field, then opens the preview in
    ''' picCam. Any exception leads to the same per-process termination prompt that LoadDeviceList
    ''' uses.
    ''' </summary>
    Public Sub CamStart(ByVal CamNo As Integer, ByRef picCam As Object)
        Try
            iDevice = CamNo
            Call OpenPreviewWindow(picCam)
        Catch ex As Exception
            Dim Kobetsu As Diagnostics.Process
            For Each Kobetsu In Diagnostics.Process.GetProcessesByName("MySweetBaby")
                Dim rc As MsgBoxResult
                rc = MsgBox("MySweetBabyは表示ウィンドウを開くときにエラーが発生しました。" & Kobetsu.ProcessName & "を終了しますか？(M004)", MsgBoxStyle.YesNo, "MySweetBaby エラー")
                If rc = MsgBoxResult.Yes Then
                    Kobetsu.Kill()
                    If rc = MsgBoxResult.No Then
                        Windows.Forms.Application.DoEvents()
                    End If
                End If
            Next Kobetsu
        Finally
        End Try
    End Sub
End Class
