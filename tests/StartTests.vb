''' <summary>
''' Checks frmMain's start: the camera listed from OpenMain's CAMERA_FRAMES folder, the defaults
''' written to the registry, M003 and closing when the folder holds no frame, choosing the driver by
''' double-click, the version dialog, and how the buttons change through test mode.
''' </summary>
Public Class StartTests
    Inherits FormTest

    <Fact>
    Public Sub StartChoosesTheCameraAndWritesTheDefaults()
        Dim f = OpenMain(Color.White)
        Assert.Equal("Stand-in camera (CAMERA_FRAMES)", f.lstCam.Items(0))
        Assert.Equal(f.lstCam.Items(0), f.txtCam.Text)
        Assert.Equal("Hello baby", GetReg("Software\MySweetBaby", "ReceiveSubject"))
        Assert.Equal("送信しない", GetReg("Software\MySweetBaby", "Timer"))
        ' A normal start opens no dialog.
        Assert.Empty(Dialogs.Seen)
    End Sub

    <Fact>
    Public Sub StartWithNoFramesSaysM003AndCloses()
        ' An empty frames folder gives the form no camera, so it closes itself after M003.
        Dim f = OpenMain()
        Assert.True(WaitFor(Function() f.IsDisposed))
        Assert.True(Dialogs.Said("M003"))
    End Sub

    <Fact>
    Public Sub DoubleClickOnTheDriverChoosesIt()
        Dim f = OpenMain(Color.White)
        f.txtCam.Text = ""
        ' Reset to -1, so 0 afterwards can only come from the double-click.
        TargetCam = -1
        f.lstCam.SelectedIndex = 0
        Raise(f.lstCam, "OnDoubleClick", EventArgs.Empty)
        Assert.Equal(f.lstCam.Items(0), f.txtCam.Text)
        Assert.Equal(0, TargetCam)
    End Sub

    <Fact>
    Public Sub VersionMenuShowsFrmAbout()
        Dim f = OpenMain(Color.White)
        Dim shown As String = Nothing
        Dialogs.Handle = Sub(d)
                             shown = DirectCast(d, frmAbout).lblVersion.Text
                             DirectCast(d, frmAbout).cmdOK.PerformClick()
                         End Sub
        f.バージョンAToolStripMenuItem.PerformClick()
        ' The version is shown as four dot-separated numbers.
        Assert.Matches(New Regex("^バージョン \d+\.\d+\.\d+\.\d+$"), shown)
    End Sub

    <Fact>
    Public Sub TestModeScoresChangingFramesAndPutsTheButtonsBack()
        Dim f = OpenMain(Color.White, Color.Black)
        TestScore = 0
        f.tmTest.Interval = 20
        ' TestScore is above 0 for one tick only: a handler after the form's own notes it then.
        Dim scored = False
        AddHandler f.tmTest.Tick, Sub() scored = scored OrElse TestScore > 0
        f.cmdTest.PerformClick()
        Assert.Equal("テスト中", f.cmdTest.Text)
        Assert.False(f.cmdWatch.Enabled)
        Assert.True(WaitFor(Function() scored))

        ' Pausing stops tmTest and lets the test be resumed.
        f.cmdSus.PerformClick()
        Assert.Equal("テスト再開", f.cmdTest.Text)
        Assert.True(f.cmdTest.Enabled)
        Assert.False(f.cmdSus.Enabled)
        Assert.False(f.tmTest.Enabled)

        ' Halting gives the watch and camera controls back and clears TestStatus.
        f.cmdHlt.PerformClick()
        Assert.Equal("テスト開始", f.cmdTest.Text)
        Assert.True(f.cmdWatch.Enabled)
        Assert.True(f.lstCam.Enabled)
        Assert.False(f.cmdHlt.Enabled)
        Assert.False(TestStatus)
    End Sub

End Class
