' Stand-in for the webcam: the Windows capture driver (avicap32.dll: capGetDriverDescriptionA,
' capCreateCaptureWindowA) and the user32 calls that frmMain sends to its capture window
' (SendMessage, DestroyWindow, SetWindowPos). Its frames are the image files in the folder that
' the environment variable CAMERA_FRAMES names, in file-name order: each WM_CAP_EDIT_COPY puts the
' next one on the clipboard, staying on the last. With no folder or no image no driver is listed.
Module CameraStandIn

    Private Frames As String() = New String() {}
    Private FrameNo As Integer = -1
    Private Connected As Boolean
    Private Preview As System.Windows.Forms.Control

    Public Function capGetDriverDescriptionA(ByVal wDriverIndex As Short, ByRef lpszName As String, ByVal cbName As Integer, ByRef lpszVer As String, ByVal cbVer As Integer) As Boolean
        Dim Folder As String = Environment.GetEnvironmentVariable("CAMERA_FRAMES")
        Frames = New String() {}
        FrameNo = -1
        If Folder <> "" AndAlso IO.Directory.Exists(Folder) Then
            Frames = Array.FindAll(IO.Directory.GetFiles(Folder), Function(f) Array.IndexOf({".bmp", ".gif", ".jpeg", ".jpg", ".png"}, IO.Path.GetExtension(f).ToLower()) >= 0)
            Array.Sort(Frames, StringComparer.Ordinal)
        End If
        If wDriverIndex <> 0 Or Frames.Length = 0 Then Return False
        lpszName = "Stand-in camera (CAMERA_FRAMES)"
        lpszVer = "1.0"
        Return True
    End Function

    Public Function capCreateCaptureWindowA(ByVal lpszWindowName As String, ByVal dwStyle As Integer, ByVal x As Integer, ByVal y As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal hWndParent As Integer, ByVal nID As Integer) As Integer
        Preview = System.Windows.Forms.Control.FromHandle(New IntPtr(hWndParent))
        Return 1
    End Function

    Public Function SendMessage(ByVal hWnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
        Select Case wMsg
            Case WM_CAP_CONNECT
                Connected = (wParam = 0 And Frames.Length > 0)
            Case 1035
                Connected = False
                If Preview IsNot Nothing Then Preview.BackgroundImage = Nothing
            Case WM_CAP_EDIT_COPY
                If Not Connected Then Return 0
                FrameNo = Math.Min(FrameNo + 1, Frames.Length - 1)
                Dim Frame As New Bitmap(Frames(FrameNo))
                Dim Data As New System.Windows.Forms.DataObject()
                Data.SetData(GetType(Bitmap), Frame)
                Clipboard.SetDataObject(Data)
                If Preview IsNot Nothing Then Preview.BackgroundImage = Frame
            Case WM_CAP_SET_SCALE
                If Preview IsNot Nothing Then Preview.BackgroundImageLayout = If(wParam <> 0, System.Windows.Forms.ImageLayout.Stretch, System.Windows.Forms.ImageLayout.None)
            Case WM_CAP_SET_PREVIEW
                If Connected And Preview IsNot Nothing Then Preview.BackgroundImage = New Bitmap(Frames(Math.Max(FrameNo, 0)))
        End Select
        Return If(Connected, 1, 0)
    End Function

    Public Function DestroyWindow(ByVal hWnd As Integer) As Boolean
        Connected = False
        Preview = Nothing
        Return True
    End Function

    Public Function SetWindowPos(ByVal hWnd As Integer, ByVal hWndInsertAfter As Integer, ByVal x As Integer, ByVal y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal wFlags As Integer) As Boolean
        Return True
    End Function

End Module
