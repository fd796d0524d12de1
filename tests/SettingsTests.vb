''' <summary>
''' Checks that what the user sets in frmMain comes back after the form closes and OpenMain starts
''' it again, with the settings kept under Software\MySweetBaby in the registry. The tests read the
''' shared values XY, ReqRes, JpgDispose and TimeValue directly, and write bad values with SetReg
''' before a start to see them replaced by defaults.
''' </summary>
Public Class SettingsTests
    Inherits FormTest

    ''' <summary>
    ''' Row 0 and column 0 are all zeros because XY is used from index 1, as in XY(1, 1).
    ''' </summary>
    Private Shared ReadOnly DefaultBox As Integer(,) = {{0, 0, 0, 0, 0}, {0, 78, 78, 270, 270}, {0, 198, 341, 341, 198}}

    <Fact>
    Public Sub ARestartKeepsWhatTheUserSet()
        Dim f = OpenMain(Color.White)
        f.txtAddr.Text = "mama@localhost"
        f.txtSMTP.Text = "smtp.localhost"
        f.txtPOP3.Text = "pop.localhost"
        f.txtAcct.Text = "baby"
        f.txtPWD.Text = "secret"
        f.txtSenderAddr.Text = "baby@localhost"
        f.txtSubject.Text = "Hi baby"
        f.txtContents.Text = "Show me"
        f.rdRes.PerformClick()
        f.rdKeep.PerformClick()
        f.trSense.Value = 10
        ' The second OpenMain can only find these values in the registry.
        f.cmdEnd.PerformClick()

        f = OpenMain(Color.White)
        Assert.Equal({"mama@localhost", "smtp.localhost", "pop.localhost", "baby", "secret", "baby@localhost", "Hi baby", "Show me"},
                     {f.txtAddr.Text, f.txtSMTP.Text, f.txtPOP3.Text, f.txtAcct.Text, f.txtPWD.Text, f.txtSenderAddr.Text, f.txtSubject.Text, f.txtContents.Text})
        Assert.True(f.rdRes.Checked And ReqRes)
        Assert.True(f.rdKeep.Checked And Not JpgDispose)
        Assert.Equal(10, f.trSense.Value)
    End Sub

    <Fact>
    Public Sub DraggingTheLeftEdgeMovesItAndARestartKeepsIt()
        Dim f = OpenMain(Color.White)
        Dim left = XY(1, 1)
        ' Two pixels right of the area's left edge, halfway down it. The events below carry zero
        ' coordinates, so only Cursor.Position tells where the pointer is.
        Cursor.Position = f.PointToScreen(New Point(left + 2, (XY(2, 1) + XY(2, 2)) \ 2))
        Raise(f.picCam, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, 0, 0, 0))
        Raise(f.picCam, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
        Cursor.Position = Cursor.Position - New Size(20, 0)
        Raise(f.picCam, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 0, 0, 0))
        Raise(f.picCam, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
        ' Both points of the left edge move 20 px left, and the line drawn for the edge, ln12,
        ' follows them.
        Assert.Equal({left - 20, left - 20}, {XY(1, 1), XY(1, 2)})
        Assert.Equal(left - 20, f.ln12.Left)
        f.Close()

        ' Zeroed so that the value checked after the restart can only come from the registry.
        XY(1, 1) = 0
        OpenMain(Color.White)
        Assert.Equal(left - 20, XY(1, 1))
    End Sub

    <Theory>
    <InlineData("X1", "300")>
    <InlineData("Y2", "5")>
    Public Sub AStoredAreaOutOfOrderOrOutsideThePictureComesBackAsTheDefaultBox(key As String, value As String)
        ' An area in order, 100 to 250 across and 200 to 300 down. X1 = 300 then puts the left
        ' edge right of X3 and X4 at 250, and Y2 = 5 puts the second point above Y1 at 200.
        Dim stored = {"X1", "100", "Y1", "200", "X2", "100", "Y2", "300", "X3", "250", "Y3", "300", "X4", "250", "Y4", "200"}
        For i = 0 To stored.Length - 1 Step 2
            SetReg("Software\MySweetBaby", stored(i), stored(i + 1))
        Next
        SetReg("Software\MySweetBaby", key, value)
        OpenMain(Color.White)
        Assert.Equal(DefaultBox, XY)
    End Sub

    <Fact>
    Public Sub TimerTwoSurvivesARestartAndANonsenseValueComesBackAsNoSending()
        Dim f = OpenMain(Color.White)
        f.cmbTimer.SelectedItem = "2"
        f.Close()
        f = OpenMain(Color.White)
        Assert.Equal("2", f.cmbTimer.Text)
        ' Setting "2" gives 120000 ms for the timer mail.
        Assert.Equal(120000, TimeValue)
        f.Close()

        ' 7 is not one of the list's choices, so the form falls back to 送信しない and TimeValue 0.
        SetReg("Software\MySweetBaby", "Timer", "7")
        f = OpenMain(Color.White)
        Assert.Equal("送信しない", f.cmbTimer.Text)
        Assert.Equal(0, TimeValue)
    End Sub

End Class
