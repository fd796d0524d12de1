' Lets the user drag and resize a rectangular watch area over the camera picture, plots a running
' score on a graph, and raises an alarm that saves a JPEG snapshot, emails it and logs the event.
' The area is kept in XY, where XY(1, s) is the X and XY(2, s) the Y of corner s: 1 top-left, 2
' bottom-left, 3 bottom-right, 4 top-right. MouseMode is shared by the mouse handlers: values 0 to
' 9 are hover states set by MousePosCalc, and 11 to 19 are the matching drag states, which
' picCam_MouseUp turns back into hover states by subtracting 10. tmWatch drives the graph and
' calls AlarmProcess, which sets AlarmSignal and starts tmIntvl; further alarms are ignored until
' tmIntvl clears the signal. AlarmProcess fills the Nen to Byo time fields, and ErrLog and the
' mail body both read them.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "CAM操作"

    ''' <summary>
    ''' In hover modes (10 or less) it only picks a cursor. In drag modes it moves the edges that
    ''' the mode names by the mouse movement since the last event, clamps them, and redraws through
    ''' ReLine.
    ''' </summary>
    Private Sub picCam_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picCam.MouseMove

        Dim LeftWk, TopWk As Integer

        ' Camが起動中はCam操作は無効
        If CamMode Then Exit Sub

        ' マウスモードは12から19の間
        If MouseMode <= 10 Then
            ' MousePosCalc writes MouseMode through ByRef, so the hover state is recomputed on
            ' every move, before the cursor is chosen.
            Call MousePosCalc(MouseMode, LeftWk, TopWk)
            Select Case MouseMode
                Case 0
                    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                Case 1
                    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Hand
                Case 2, 4
                    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.SizeWE
                Case 3, 5
                    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.SizeNS
                Case 6, 8
                    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.SizeNWSE
                Case 7, 9
                    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.SizeNESW
                Case Else
                    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            End Select
            ' Hover handling ends here, so StartPos is not updated and ReLine is not called while
            ' no drag is active.
            Exit Sub
        End If
        Dim i, s As Integer
        Dim wLoc As System.Drawing.Point
        ' Indexed like XY (1 = X, 2 = Y; corners 1 to 4). Index 0 is unused, and slots that the
        ' current mode does not set stay 0 and are never copied back.
        Dim wXY(2, 4) As Integer

        ' Form client coordinates, not picCam coordinates, which is why every clamp below is
        ' offset by picCam.Left and picCam.Top.
        wLoc = Me.PointToClient(MousePosition)

        Select Case MouseMode

            ' Moves the whole rectangle. Width comes from ln23/ln41 and height from ln12, so the
            ' size is kept and only the leading edge is clamped.
            Case 11 ' 全体

                If wLoc.X - StartPos.X <= 0 Then
                    ' 左方向へ移動
                    wXY(1, 1) = XY(1, 1) + (wLoc.X - StartPos.X)
                    ' Example: XY(1,1)=50, dragged 60 px left with picCam.Left=10 gives -10, which
                    ' is clamped to 12, 2 px inside the picture.
                    If wXY(1, 1) <= picCam.Left + 2 Then wXY(1, 1) = picCam.Left + 2
                    wXY(1, 2) = wXY(1, 1)
                    ' The right edge is rebuilt from the clamped left edge, so the rectangle
                    ' cannot shrink when it meets the border.
                    wXY(1, 3) = wXY(1, 2) + ln23.Width - 1
                    wXY(1, 4) = wXY(1, 3)
                Else
                    ' 右方向へ移動
                    wXY(1, 4) = XY(1, 4) + (wLoc.X - StartPos.X)
                    ' Moving right clamps the right edge instead, and the left edge is derived
                    ' from it below.
                    If wXY(1, 4) >= (picCam.Left + picCam.Width - 2) Then wXY(1, 4) = picCam.Left + picCam.Width - 2
                    wXY(1, 3) = wXY(1, 4)
                    wXY(1, 1) = wXY(1, 4) - ln41.Width + 1
                    wXY(1, 2) = wXY(1, 1)
                End If
                If wLoc.Y - StartPos.Y <= 0 Then
                    ' 上方向へ移動
                    wXY(2, 1) = XY(2, 1) + (wLoc.Y - StartPos.Y)
                    If wXY(2, 1) <= (picCam.Top + 2) Then wXY(2, 1) = picCam.Top + 2
                    ' Bottom Y is rebuilt from the top, so the height is kept while moving up.
                    wXY(2, 2) = wXY(2, 1) + ln12.Height - 1
                    wXY(2, 4) = wXY(2, 1)
                    wXY(2, 3) = wXY(2, 2)
                Else
                    ' 下方向へ移動
                    wXY(2, 2) = XY(2, 2) + (wLoc.Y - StartPos.Y)
                    If wXY(2, 2) >= (picCam.Top + picCam.Height - 2) Then wXY(2, 2) = picCam.Top + picCam.Height - 2
                    ' Moving down clamps the bottom edge first, then rebuilds the top from it.
                    wXY(2, 1) = wXY(2, 2) - ln12.Height + 1
                    wXY(2, 3) = wXY(2, 2)
                    wXY(2, 4) = wXY(2, 1)
                End If

                ' All eight values are copied back, because every corner moves in this mode.
                For s = 1 To 4
                    For i = 1 To 2
                        XY(i, s) = wXY(i, s)
                    Next
                Next

            ' Drags the left edge: the X of corners 1 and 2 moves, stays 2 px inside the picture,
            ' and stays at least 2 px left of the right edge.
            Case 12 ' 左上端

                ' 左方向への移動
                wXY(1, 1) = XY(1, 1) + (wLoc.X - StartPos.X)
                If wXY(1, 1) <= picCam.Left + 2 Then wXY(1, 1) = picCam.Left + 2
                ' Keeps the rectangle at least 2 px wide, so the left edge cannot cross the right
                ' edge.
                If wXY(1, 1) >= XY(1, 4) - 2 Then wXY(1, 1) = XY(1, 4) - 2

                ' 上方向へ移動
                wXY(1, 2) = XY(1, 2) + (wLoc.X - StartPos.X)
                If wXY(1, 2) <= picCam.Left + 2 Then wXY(1, 2) = picCam.Left + 2
                If wXY(1, 2) >= XY(1, 3) - 2 Then wXY(1, 2) = XY(1, 3) - 2

                '座標の受渡し
                XY(1, 1) = wXY(1, 1)
                XY(1, 2) = wXY(1, 2)

            ' Drags the bottom edge: the Y of corners 2 and 3 moves, and each stays at least 2 px
            ' below its top partner.
            Case 13 ' 左下端

                ' 下方向へ移動
                wXY(2, 2) = XY(2, 2) + (wLoc.Y - StartPos.Y)
                If wXY(2, 2) >= (picCam.Top + picCam.Height - 2) Then wXY(2, 2) = picCam.Top + picCam.Height - 2
                If wXY(2, 2) <= XY(2, 1) + 2 Then wXY(2, 2) = XY(2, 1) + 2

                ' 左方向への移動
                wXY(2, 3) = XY(2, 3) + (wLoc.Y - StartPos.Y)
                If wXY(2, 3) >= (picCam.Top + picCam.Height - 2) Then wXY(2, 3) = picCam.Top + picCam.Height - 2
                If wXY(2, 3) <= XY(2, 4) + 2 Then wXY(2, 3) = XY(2, 4) + 2

                '座標の受渡し
                XY(2, 2) = wXY(2, 2)
                XY(2, 3) = wXY(2, 3)


            ' Drags the right edge: the X of corners 3 and 4 moves, clamped to the picture's right
            ' side minus 2 and to at least 2 px right of the left X.
            Case 14 ' 右上端

                ' 右方向への移動
                wXY(1, 3) = XY(1, 3) + (wLoc.X - StartPos.X)
                If wXY(1, 3) >= (picCam.Left + picCam.Width - 2) Then wXY(1, 3) = picCam.Left + picCam.Width - 2
                If wXY(1, 3) <= XY(1, 2) + 2 Then wXY(1, 3) = XY(1, 2) + 2

                ' 上方向へ移動
                wXY(1, 4) = XY(1, 4) + (wLoc.X - StartPos.X)
                If wXY(1, 4) >= (picCam.Left + picCam.Width - 2) Then wXY(1, 4) = picCam.Left + picCam.Width - 2
                If wXY(1, 4) <= XY(1, 1) + 2 Then wXY(1, 4) = XY(1, 1) + 2

                '座標の受渡し
                XY(1, 3) = wXY(1, 3)
                XY(1, 4) = wXY(1, 4)

            ' Drags the top edge: the Y of corners 1 and 4 moves, clamped to picCam.Top + 2 and to
            ' at least 2 px above the bottom Y.
            Case 15 ' 右下端

                ' 下方向へ移動
                wXY(2, 1) = XY(2, 1) + (wLoc.Y - StartPos.Y)
                If wXY(2, 1) <= picCam.Top + 2 Then wXY(2, 1) = picCam.Top + 2
                If wXY(2, 1) >= XY(2, 2) - 2 Then wXY(2, 1) = XY(2, 2) - 2

                ' 右方向への移動
                wXY(2, 4) = XY(2, 4) + (wLoc.Y - StartPos.Y)
                If wXY(2, 4) <= picCam.Top + 2 Then wXY(2, 4) = picCam.Top + 2
                If wXY(2, 4) >= XY(2, 3) - 2 Then wXY(2, 4) = XY(2, 3) - 2

                '座標の受渡し
                XY(2, 1) = wXY(2, 1)
                XY(2, 4) = wXY(2, 4)


            ' Top-left corner: combines the left-edge X update with the top-edge Y update, each
            ' with the same clamps.
            Case 16 ' 左辺

                ' 左方向への移動
                wXY(1, 1) = XY(1, 1) + (wLoc.X - StartPos.X)
                If wXY(1, 1) <= picCam.Left + 2 Then wXY(1, 1) = picCam.Left + 2
                If wXY(1, 1) >= XY(1, 4) - 2 Then wXY(1, 1) = XY(1, 4) - 2

                ' 上方向へ移動
                wXY(1, 2) = XY(1, 2) + (wLoc.X - StartPos.X)
                If wXY(1, 2) <= picCam.Left + 2 Then wXY(1, 2) = picCam.Left + 2
                If wXY(1, 2) >= XY(1, 3) - 2 Then wXY(1, 2) = XY(1, 3) - 2

                ' 下方向へ移動
                wXY(2, 1) = XY(2, 1) + (wLoc.Y - StartPos.Y)
                If wXY(2, 1) <= picCam.Top + 2 Then wXY(2, 1) = picCam.Top + 2
                If wXY(2, 1) >= XY(2, 2) - 2 Then wXY(2, 1) = XY(2, 2) - 2

                ' 右方向への移動
                wXY(2, 4) = XY(2, 4) + (wLoc.Y - StartPos.Y)
                If wXY(2, 4) <= picCam.Top + 2 Then wXY(2, 4) = picCam.Top + 2
                If wXY(2, 4) >= XY(2, 3) - 2 Then wXY(2, 4) = XY(2, 3) - 2

                '座標の受渡し
                XY(1, 1) = wXY(1, 1)
                XY(1, 2) = wXY(1, 2)
                XY(2, 1) = wXY(2, 1)
                XY(2, 4) = wXY(2, 4)


            ' Bottom-left corner: left-edge X plus bottom-edge Y.
            Case 17 ' 上辺

                ' 左方向への移動
                wXY(1, 1) = XY(1, 1) + (wLoc.X - StartPos.X)
                If wXY(1, 1) <= picCam.Left + 2 Then wXY(1, 1) = picCam.Left + 2
                If wXY(1, 1) >= XY(1, 4) - 2 Then wXY(1, 1) = XY(1, 4) - 2

                ' 上方向へ移動
                wXY(1, 2) = XY(1, 2) + (wLoc.X - StartPos.X)
                If wXY(1, 2) <= picCam.Left + 2 Then wXY(1, 2) = picCam.Left + 2
                If wXY(1, 2) >= XY(1, 3) - 2 Then wXY(1, 2) = XY(1, 3) - 2

                ' 下方向へ移動
                wXY(2, 2) = XY(2, 2) + (wLoc.Y - StartPos.Y)
                If wXY(2, 2) >= (picCam.Top + picCam.Height - 2) Then wXY(2, 2) = picCam.Top + picCam.Height - 2
                If wXY(2, 2) <= XY(2, 1) + 2 Then wXY(2, 2) = XY(2, 1) + 2

                ' 左方向への移動
                wXY(2, 3) = XY(2, 3) + (wLoc.Y - StartPos.Y)
                If wXY(2, 3) >= (picCam.Top + picCam.Height - 2) Then wXY(2, 3) = picCam.Top + picCam.Height - 2
                If wXY(2, 3) <= XY(2, 4) + 2 Then wXY(2, 3) = XY(2, 4) + 2

                '座標の受渡し
                XY(1, 1) = wXY(1, 1)
                XY(1, 2) = wXY(1, 2)
                XY(2, 2) = wXY(2, 2)
                XY(2, 3) = wXY(2, 3)

            ' Bottom-right corner: bottom-edge Y plus right-edge X.
            Case 18 ' 下辺

                ' 下方向へ移動
                wXY(2, 2) = XY(2, 2) + (wLoc.Y - StartPos.Y)
                If wXY(2, 2) >= (picCam.Top + picCam.Height - 2) Then wXY(2, 2) = picCam.Top + picCam.Height - 2
                If wXY(2, 2) <= XY(2, 1) + 2 Then wXY(2, 2) = XY(2, 1) + 2

                ' 左方向への移動
                wXY(2, 3) = XY(2, 3) + (wLoc.Y - StartPos.Y)
                If wXY(2, 3) >= (picCam.Top + picCam.Height - 2) Then wXY(2, 3) = picCam.Top + picCam.Height - 2
                If wXY(2, 3) <= XY(2, 4) + 2 Then wXY(2, 3) = XY(2, 4) + 2

                ' 右方向へ移動
                wXY(1, 3) = XY(1, 3) + (wLoc.X - StartPos.X)
                If wXY(1, 3) >= (picCam.Left + picCam.Width - 2) Then wXY(1, 3) = picCam.Left + picCam.Width - 2
                If wXY(1, 3) <= XY(1, 2) + 2 Then wXY(1, 3) = XY(1, 2) + 2

                ' 上方向へ移動
                wXY(1, 4) = XY(1, 4) + (wLoc.X - StartPos.X)
                If wXY(1, 4) >= (picCam.Left + picCam.Width - 2) Then wXY(1, 4) = picCam.Left + picCam.Width - 2
                If wXY(1, 4) <= XY(1, 1) + 2 Then wXY(1, 4) = XY(1, 1) + 2

                '座標の受渡し
                XY(2, 2) = wXY(2, 2)
                XY(2, 3) = wXY(2, 3)
                XY(1, 3) = wXY(1, 3)
                XY(1, 4) = wXY(1, 4)


            ' Top-right corner: right-edge X plus top-edge Y.
            Case 19 ' 右辺

                ' 右方向へ移動
                wXY(1, 3) = XY(1, 3) + (wLoc.X - StartPos.X)
                If wXY(1, 3) >= (picCam.Left + picCam.Width - 2) Then wXY(1, 3) = picCam.Left + picCam.Width - 2
                If wXY(1, 3) <= XY(1, 2) + 2 Then wXY(1, 3) = XY(1, 2) + 2

                ' 上方向へ移動
                wXY(1, 4) = XY(1, 4) + (wLoc.X - StartPos.X)
                If wXY(1, 4) >= (picCam.Left + picCam.Width - 2) Then wXY(1, 4) = picCam.Left + picCam.Width - 2
                If wXY(1, 4) <= XY(1, 1) + 2 Then wXY(1, 4) = XY(1, 1) + 2

                ' 下方向へ移動
                wXY(2, 1) = XY(2, 1) + (wLoc.Y - StartPos.Y)
                If wXY(2, 1) <= (picCam.Top + 2) Then wXY(2, 1) = picCam.Top + 2
                If wXY(2, 1) >= XY(2, 2) - 2 Then wXY(2, 1) = XY(2, 2) - 2

                ' 右方向への移動
                wXY(2, 4) = XY(2, 4) + (wLoc.Y - StartPos.Y)
                If wXY(2, 4) <= (picCam.Top + 2) Then wXY(2, 4) = picCam.Top + 2
                If wXY(2, 4) >= XY(2, 3) - 2 Then wXY(2, 4) = XY(2, 3) - 2

                '座標の受渡し
                XY(1, 3) = wXY(1, 3)
                XY(1, 4) = wXY(1, 4)
                XY(2, 1) = wXY(2, 1)
                XY(2, 4) = wXY(2, 4)

            ' Modes above 19 change nothing and leave StartPos as it was.
            Case Else
                Exit Sub

        End Select
        'マウス位置の更新
        StartPos = wLoc

        ' StartPos is advanced above, so each move applies only the step since the last event.
        ' Once an edge is clamped, further movement past it is lost rather than stored up.
        Call ReLine()

    End Sub

    ''' <summary>
    ''' Classifies the mouse position against the rectangle with a 3 px tolerance. The results are 0
    ''' outside, 6 to 9 for corners 1 to 4, 2 to 5 for the left, bottom, right and top edges, and 1
    ''' for the inside. LeftWk and TopWk return the raw position.
    ''' </summary>
    Private Sub MousePosCalc(ByRef Mwk As Integer, ByRef LeftWk As Integer, ByRef TopWk As Integer)

        Dim wLoc As System.Drawing.Point

        wLoc = Me.PointToClient(MousePosition)

        LeftWk = wLoc.X
        TopWk = wLoc.Y

        ' The default is 0, which is left in place by every early exit in the bounding-box test.
        Mwk = &H0

        ' The box is the rectangle grown by 3 px. Beyond it nothing is grabbed.
        If LeftWk < XY(1, 1) - 3 Then Exit Sub
        If LeftWk > XY(1, 4) + 3 Then Exit Sub
        If TopWk < XY(2, 1) - 3 Then Exit Sub
        If TopWk > XY(2, 2) + 3 Then Exit Sub

        ' Corners are tested before edges, so a point within 3 px of both the left edge and the
        ' top edge becomes 6 (corner), not 2 (edge).
        If Math.Abs(LeftWk - XY(1, 1)) <= 3 And _
            Math.Abs(TopWk - XY(2, 1)) <= 3 Then
            Mwk = &H6
            Exit Sub
        End If

        If Math.Abs(LeftWk - XY(1, 2)) <= 3 And _
            Math.Abs(TopWk - XY(2, 2)) <= 3 Then
            Mwk = &H7
            Exit Sub
        End If

        If Math.Abs(LeftWk - XY(1, 3)) <= 3 And _
            Math.Abs(TopWk - XY(2, 3)) <= 3 Then
            Mwk = &H8
            Exit Sub
        End If

        If Math.Abs(LeftWk - XY(1, 4)) <= 3 And _
            Math.Abs(TopWk - XY(2, 4)) <= 3 Then
            Mwk = &H9
            Exit Sub
        End If

        ' Edge tests look at only one axis. The box test above has already bounded the other axis.
        If Math.Abs(LeftWk - XY(1, 1)) <= 3 Then
            Mwk = &H2
            Exit Sub
        End If
        If Math.Abs(TopWk - XY(2, 2)) <= 3 Then
            Mwk = &H3
            Exit Sub
        End If
        If Math.Abs(LeftWk - XY(1, 3)) <= 3 Then
            Mwk = &H4
            Exit Sub
        End If
        If Math.Abs(TopWk - XY(2, 4)) <= 3 Then
            Mwk = &H5
            Exit Sub
        End If

        ' Inside the box but near no edge means the whole rectangle is grabbed (1, Hand cursor).
        Mwk = &H1

    End Sub

    Private Sub picCam_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picCam.MouseUp

        ' Ends a drag by turning mode 10+n back into hover mode n, so the next MouseMove goes back
        ' to cursor selection.
        If MouseMode > 10 Then
            MouseMode = MouseMode - 10
        End If

    End Sub

#End Region

#Region "Watch処理"

    ''' <summary>
    ''' A new Graphics and Pen are created on every tick, and both are disposed on each exit path.
    ''' </summary>
    Private Sub tmWatch_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmWatch.Tick

        Dim wG As System.Drawing.Graphics = picAdjust.CreateGraphics()

        Dim p1 As System.Drawing.Pen

        p1 = New System.Drawing.Pen(System.Drawing.Color.Yellow)

        AlarmCounter += 1
        ' The first 20 ticks are skipped entirely, with no score and no drawing, as a warm-up.
        If AlarmCounter <= 20 Then
            wG.Dispose() : p1.Dispose()
            Exit Sub
        End If

        ' From tick 21 on, the score is computed before it is drawn or tested.
        ScoreCalc(AlarmScore)

        ' Tick 21 with AlarmStartStatus still True takes the Else branch once to set the starting
        ' point. Every later tick draws.
        If AlarmCounter > 21 Or _
            AlarmStartStatus = False Then
            ' When the trace runs past the right side, it restarts at x=0 on a cleared image.
            If StartXpos > picAdjust.Width Then
                StartXpos = 0
                picAdjust.Image = Nothing
                ' Lets the pending repaint run before drawing again. Lines drawn through
                ' CreateGraphics are not kept across a repaint, so this clears the old trace.
                Application.DoEvents()
            End If
            Dim wYpos As Integer
            ' Maps score 0 to 100 onto the height, upside down. With height 200 and score 30,
            ' 200/100*70 = 140. The floating result is rounded when stored in the Integer.
            wYpos = picAdjust.Height / 100 * (100 - AlarmScore)
            'データ描画
            wG.DrawLine(p1, StartXpos, StartYpos, StartXpos + 2, wYpos)
            StartXpos = StartXpos + 2
            StartYpos = wYpos
        Else
            ' Starts the trace at the left edge, at the current score's height, without drawing.
            StartXpos = 0
            StartYpos = picAdjust.Height / 100 * (100 - AlarmScore)
            AlarmStartStatus = False
        End If

        'ガイドラインより1cm以上上にグラフが来たらAlarm処理
        If AlarmScore > Rate * 5 Then Call AlarmProcess()
        ' The score is stored as the new guide line on every tick past warm-up, whether or not an
        ' alarm was raised.
        NewGuideLine = AlarmScore
        wG.Dispose() : p1.Dispose()
    End Sub

    ''' <summary>
    ''' Counts ticks after an alarm. On the 121st tick it clears AlarmSignal, so AlarmProcess may
    ''' fire again, and it stops itself.
    ''' </summary>
    Private Sub tmIntvl_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmIntvl.Tick

        'Alarm報告後2分間は赤ちゃんが泣いていても情報を送信しない
        AlarmIntvl += 1
        If AlarmIntvl > 120 Then
            AlarmSignal = False
            AlarmIntvl = 0
            tmIntvl.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' One-shot: stops itself on its first tick.
    ''' </summary>
    Private Sub tmSOff_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmSOff.Tick
        tmSOff.Enabled = False
    End Sub

    ''' <summary>
    ''' Sets the suppression flag and the time fields before the trial check, so even a refused
    ''' alarm starts the tmIntvl quiet period and is logged with the current time.
    ''' </summary>
    Private Sub AlarmProcess()


        ' Any alarm raised while the quiet period runs is dropped.
        If AlarmSignal Then Exit Sub

        AlarmSignal = True
        AlarmIntvl = 0
        tmIntvl.Enabled = True

        ' The time fields are set first because ErrLog and the mail body read them. They are not
        ' zero-padded, so the file name pads them: month 1 day 12 and month 11 day 2 differ there.
        Nen = Format(Year(Now), "")
        Tsuki = Format(Month(Now), "")
        Nichi = Format(Day(Now), "")
        Ji = Format(Hour(Now), "")
        Hun = Format(Minute(Now), "")
        Byo = Format(Second(Now), "")

        ' When OverDue is set, only a log line is written: no snapshot is taken and no mail is
        ' sent.
        If OverDue = True Then
            Call ErrLog("試用期間超過")
            Exit Sub
        End If

        Call GetBitMap()
        ' Example: month 3, day 7, 09:05:04 gives Nen followed by 0307090504.jpg in the jpg
        ' subfolder.
        JpgName = MyPath & "\jpg\" & Nen & Tsuki.PadLeft(2, "0"c) & Nichi.PadLeft(2, "0"c) & _
            Ji.PadLeft(2, "0"c) & Hun.PadLeft(2, "0"c) & Byo.PadLeft(2, "0"c) & ".jpg"
        ' Saves whatever picImg holds after GetBitMap. MailSendingAlarm then attaches this file by
        ' name.
        picImg.Image.Save(JpgName, System.Drawing.Imaging.ImageFormat.Jpeg)
        Call MailSendingAlarm()

    End Sub

    ''' <summary>
    ''' Sends only when the recipient, SMTP host and sender are all non-empty. DeleteJpg runs
    ''' afterwards whether or not a mail was sent.
    ''' </summary>
    Private Sub MailSendingAlarm()

        If MailAddr <> "" And _
            SMTP <> "" And _
            SenderAddr <> "" Then

            Dim msg As New System.Net.Mail.MailMessage
            Dim att As System.Net.Mail.Attachment
            Dim sc As System.Net.Mail.SmtpClient

            Try
                ' The sender display name is fixed. Only the address comes from the settings.
                msg.From = New System.Net.Mail.MailAddress(SenderAddr, "My Sweet Baby")
                'Fromは送信元アドレス

                msg.To.Add(New System.Net.Mail.MailAddress(MailAddr))
                'Toは宛先

                msg.Subject = "赤ちゃん活動開始"
                ' Uses the unpadded time fields, so it shows the same time as the snapshot's file
                ' name.
                msg.Body = Nen & "年" & Tsuki & "月" & Nichi & "日 " & Ji & "時" & Hun & "分" & Byo & "秒" & vbCrLf
                msg.Body &= "我が家の天使が活動を開始しました。"

                ' The attachment opens the JPEG that AlarmProcess just saved.
                att = New System.Net.Mail.Attachment(JpgName)
                msg.Attachments.Add(att)

                ' Only the host is set, so the client's default port and credentials apply.
                sc = New System.Net.Mail.SmtpClient()
                sc.Host = SMTP

                sc.Send(msg)
                ' Disposing the message also disposes its attachment and closes the JPEG, which
                ' lets DeleteJpg remove it afterwards.
                msg.Dispose()
                Call ErrLog(MailAddr & "へアラーム送信しました。")

            Catch ex As Exception
                ' Disposed here too, so the file is also closed after a failed send. The exception
                ' detail is dropped, and the log shows only a generic message.
                msg.Dispose()
                Call ErrLog("メール送信エラー")
            End Try

        End If
        Call DeleteJpg()

    End Sub


    ''' <summary>
    ''' Deletes the last snapshot only when the discard option is on. Any error from Kill is
    ''' ignored.
    ''' </summary>
    Private Sub DeleteJpg()

        If JpgDispose = True Then
            Try
                Kill(JpgName)
            Catch ex As Exception
            End Try
        End If

    End Sub
    ''' <summary>
    ''' Appends one line to the log in MyPath. The time prefix comes from the shared fields, so it
    ''' shows the last time they were set, not necessarily now.
    ''' </summary>
    Public Sub ErrLog(ByVal Msg As String)

        FileOpen(1, MyPath & "\MySweetBaby.log", OpenMode.Append)
        ' WriteLine puts the text in quotes in the file.
        WriteLine(1, Nen & "年" & Tsuki & "月" & Nichi & "日 " & Ji & "時" & Hun & "分" & Byo & "秒:" & Msg)
        FileClose(1)

    End Sub

    Private Sub rdDispose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdDispose.Click
        JpgSet()
    End Sub

    Private Sub rdKeep_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdKeep.Click
        JpgSet()
    End Sub
    ''' <summary>
    ''' Both radio buttons call this, so the value follows whichever button is checked after the
    ''' click.
    ''' </summary>
    Private Sub JpgSet()
        JpgDispose = rdDispose.Checked
    End Sub

    ''' <summary>
    ''' One handler serves both buttons and reads only rdRes.
    ''' </summary>
    Private Sub rdRes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdRes.Click, rdNonRes.Click
        ReqRes = rdRes.Checked
    End Sub

    Private Sub ヘルプHToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ヘルプHToolStripMenuItem1.Click

        Dim wExe As String = My.Application.Info.DirectoryPath
        ' Opens the help HTML from the program's folder with the default shell handler.
        ShellExecute(Me.Handle.ToInt32(), vbNullString, _
            wExe & "\BabyHelp\BabyHelp.html", vbNullString, "c:\", SW_SHOWNORMAL)

    End Sub


#End Region

#Region "設定処理"

    ''' <summary>
    ''' This and the handlers below copy the text into the setting fields on every keystroke, so
    ''' partial input is briefly live.
    ''' </summary>
    Private Sub txtSenderAddr_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSenderAddr.TextChanged
        SenderAddr = txtSenderAddr.Text
    End Sub

    Private Sub txtPOP3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPOP3.TextChanged
        POP3 = txtPOP3.Text
    End Sub

    Private Sub txtAcct_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAcct.TextChanged
        Acct = txtAcct.Text
    End Sub

    Private Sub txtPWD_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPWD.TextChanged
        PWD = txtPWD.Text
    End Sub

    Private Sub txtSubject_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSubject.TextChanged
        ReceiveSubject = txtSubject.Text
    End Sub

    Private Sub txtContents_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtContents.TextChanged
        ReceiveContents = txtContents.Text
    End Sub

    ''' <summary>
    ''' Turns the combo text into an interval in milliseconds and stores the raw text in the
    ''' registry on every change.
    ''' </summary>
    Private Sub cmbTimer_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbTimer.TextChanged, cmbTimer.SelectedIndexChanged

        With cmbTimer
            ' The no-send entry or an empty box gives 0.
            If .Text = "送信しない" Or .Text = "" Then
                TimeValue = 0
            Else
                ' Minutes to milliseconds: "5" gives 300000. Val reads only a leading number, so
                ' non-numeric text also gives 0.
                TimeValue = Val(.Text) * 60 * 1000
            End If
            SetReg("Software\MySweetBaby", "Timer", .Text)
        End With


    End Sub

#End Region


End Class
