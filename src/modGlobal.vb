''' <summary>
''' The values that the parts of frmMain share, the registry helpers and the capture constants.
''' </summary>
Module modGlobal

    Public MailAddr, SMTP, POP3, Acct, PWD, ReceiveSubject, ReceiveContents, SenderAddr As String
    Public JpgName, TimeJpgName, ReqJpgName, PrintData As String
    Public Nen, Tsuki, Nichi, Ji, Hun, Byo As String

    Public ReqRes, JpgDispose, CamMode, TestStatus, TestStartStatus, AlarmStatus, AlarmStartStatus As Boolean
    Public AlarmSignal, ScoreInit, TimerEnable As Boolean
    ' The trial check that AlarmProcess, MailSendingTimer and MailSendingRequest obey.
    Public OverDue As Boolean

    Public Rate, TimeValue, CamCount, TargetCam, MouseMode, TestCounter, TestScore As Integer
    Public AlarmCounter, AlarmScore, AlarmIntvl, StartXpos, StartYpos, NewGuideLine As Integer
    Public iDevice, hHwnd As Integer

    Public XY(2, 4) As Integer
    Public XYB(2, 4) As Integer
    Public ScoreTable(,,) As Color
    Public LastDateTime, CurrentDateTime As DateTime
    Public StartPos As Point

    Public MyPath As String = My.Application.Info.DirectoryPath
    Public bobj As Object = CreateObject("basp21")

    Public Const WM_CAP_CONNECT As Integer = 1034
    Public Const WM_CAP_EDIT_COPY As Integer = 1054
    Public Const WM_CAP_SET_PREVIEW As Integer = 1074
    Public Const WM_CAP_SET_PREVIEWRATE As Integer = 1076
    Public Const WM_CAP_SET_SCALE As Integer = 1077
    Public Const WS_CHILD As Integer = &H40000000
    Public Const WS_VISIBLE As Integer = &H10000000
    Public Const HWND_BOTTOM As Integer = 1

    ''' <summary>
    ''' Reads a string value under HKEY_CURRENT_USER; "" when the key or the value is missing.
    ''' </summary>
    Public Function GetReg(ByVal SubKey As String, ByVal KeyName As String) As String
        Using Key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(SubKey)
            If Key Is Nothing Then Return ""
            Return CStr(Key.GetValue(KeyName, ""))
        End Using
    End Function

    ''' <summary>
    ''' Writes a string value under HKEY_CURRENT_USER, making the key when it is missing.
    ''' </summary>
    Public Function SetReg(ByVal SubKey As String, ByVal KeyName As String, ByVal Value As String) As Boolean
        Try
            Using Key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(SubKey)
                Key.SetValue(KeyName, Value)
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

End Module
