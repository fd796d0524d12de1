' Stand-in for the BASP21 mail component (COM object "basp21") that frmMain makes as bobj, with
' the two members that MailGet calls, on MailKit's POP3 client and MimeKit's parser.
<System.Runtime.InteropServices.ProgId("basp21")>
Public Class Basp21

    ''' <summary>
    ''' Over POP3 (port 110) saves every message of the mailbox as a file in Folder, leaving them on
    ''' the server. Returns the saved files' names, or the error's text when it cannot.
    ''' </summary>
    Public Function RcvMail(ByVal Server As String, ByVal Account As String, ByVal Password As String, ByVal Command As String, ByVal Folder As String) As Object
        Try
            IO.Directory.CreateDirectory(Folder)
            Using Client As New MailKit.Net.Pop3.Pop3Client()
                Client.Connect(Server, 110, MailKit.Security.SecureSocketOptions.None)
                Client.Authenticate(Account, Password)
                Dim Files(Client.Count - 1) As String
                For i As Integer = 0 To Client.Count - 1
                    Files(i) = IO.Path.Combine(Folder, (i + 1).ToString() & ".eml")
                    Client.GetMessage(i).WriteTo(Files(i))
                Next
                Client.Disconnect(True)
                Return Files
            End Using
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' One element for each field of Fields ("subject:from:date:nofile:"), in its order: a header
    ''' as "Subject: ...", and "" for nofile (attachments are not saved); the plain-text body last.
    ''' </summary>
    Public Function ReadMail(ByVal File As String, ByVal Fields As String, ByVal Folder As String) As Object
        Dim Message As MimeKit.MimeMessage = MimeKit.MimeMessage.Load(IO.Path.Combine(Folder, File))
        Dim Result As New ArrayList
        For Each Field As String In Fields.Split(New Char() {":"c}, StringSplitOptions.RemoveEmptyEntries)
            If Field = "nofile" Then
                Result.Add("")
            Else
                Dim Name As String = StrConv(Field, VbStrConv.ProperCase)
                Result.Add(Name & ": " & Message.Headers(Name))
            End If
        Next
        ' MimeKit gives the body with this system's line ends; the component's are CRLF, as the 本文 typed.
        Result.Add(If(Message.TextBody, "").Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf))
        Return Result.ToArray()
    End Function

End Class
