''' <summary>
''' Per test: fresh settings in the registry, a folder of its own for the program's files, an
''' empty mailbox and a dialog answerer. Dispose closes the forms that the test opened.
''' </summary>
Public MustInherit Class FormTest
    Implements IDisposable

    Protected ReadOnly Dialogs As New Dialogs()
    Protected ReadOnly Work As String = Path.Combine(Path.GetTempPath(), "msb-" & Guid.NewGuid().ToString("N"))

    Protected Sub New()
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\MySweetBaby", False)
        Directory.CreateDirectory(Work)
        MyPath = Path.Combine(Work, "app")
        OverDue = False
        For Each f In MailFiles()
            File.Delete(f)
        Next
    End Sub

    ''' <summary>Starts frmMain as the program does, on a camera whose frames have these colours.</summary>
    Protected Function OpenMain(ParamArray frames As Color()) As frmMain
        Dim folder = Path.Combine(Work, "frames" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        For i = 0 To frames.Length - 1
            Using bmp As New Bitmap(320, 240)
                Using g = Graphics.FromImage(bmp)
                    g.Clear(frames(i))
                End Using
                bmp.Save(Path.Combine(folder, "frame" & i & ".png"))
            End Using
        Next
        Environment.SetEnvironmentVariable("CAMERA_FRAMES", folder)
        Dim form As New frmMain()
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    ''' <summary>The program's file of that name: under Mono MyPath &amp; "\name" is one file name.</summary>
    Protected Function AppFile(name As String) As String
        Return MyPath & "\" & name
    End Function

    Protected Function Log() As String
        Return If(File.Exists(AppFile("MySweetBaby.log")), File.ReadAllText(AppFile("MySweetBaby.log")), "")
    End Function

    Protected Shared Function WaitFor(condition As Func(Of Boolean), Optional seconds As Integer = 20) As Boolean
        Dim until = DateTime.Now.AddSeconds(seconds)
        Do Until condition() OrElse DateTime.Now > until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Return condition()
    End Function

    Protected Shared Function MailFiles() As String()
        Dim dir = Environment.GetEnvironmentVariable("MAILDIR")
        Return Directory.GetFiles(Path.Combine(dir, "new")).Concat(Directory.GetFiles(Path.Combine(dir, "cur"))).ToArray()
    End Function

    ''' <summary>The mails that the SMTP host has stored with this subject.</summary>
    Protected Shared Function Mails(subject As String) As List(Of MimeKit.MimeMessage)
        Return MailFiles().Select(Function(f) MimeKit.MimeMessage.Load(f)).Where(Function(m) m.Subject = subject).ToList()
    End Function

    ''' <summary>Raises a control's event as a user's action does, through its protected On... method.</summary>
    Protected Shared Sub Raise(control As Control, method As String, args As EventArgs)
        GetType(Control).GetMethod(method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(control, {args})
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f In Application.OpenForms.Cast(Of Form)().ToList()
            f.Close()
        Next
        Dialogs.Dispose()
        Directory.Delete(Work, True)
    End Sub

End Class

''' <summary>
''' Answers each dialog that comes up and records its text. A message box is answered yes to the
''' M060 question and no otherwise; any other dialog goes to Handle, which cancels it by default.
''' </summary>
Public Class Dialogs
    Implements IDisposable

    Public ReadOnly Seen As New List(Of String)
    Public Handle As Action(Of Form) = Sub(f) f.DialogResult = DialogResult.Cancel
    ''' <summary>When each open dialog was answered: one still open 2 s later is answered again.</summary>
    Private ReadOnly Answered As New Dictionary(Of Form, DateTime)
    Private WithEvents Poll As New Timer With {.Interval = 50, .Enabled = True}

    Private Sub Poll_Tick(sender As Object, e As EventArgs) Handles Poll.Tick
        For Each f In Answered.Keys.Where(Function(x) Not x.Visible).ToList()
            Answered.Remove(f)
        Next
        For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal AndAlso x.Visible AndAlso Not (Answered.ContainsKey(x) AndAlso Answered(x) > DateTime.Now.AddSeconds(-2))).ToList()
            Answered(f) = DateTime.Now
            Dim text = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.GetValue(f)
            If text IsNot Nothing Then
                Seen.Add(text)
                f.DialogResult = If(text.Contains("(M060)"), DialogResult.Yes, DialogResult.No)
            Else
                Seen.Add(f.Text)
                Try
                    Handle(f)
                Catch ex As NullReferenceException
                    ' A dialog whose controls are not there yet is answered again later.
                End Try
            End If
        Next
    End Sub

    Public Function Said(code As String) As Boolean
        Return Seen.Any(Function(s) s.Contains("(" & code & ")"))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Poll.Dispose()
    End Sub

End Class
