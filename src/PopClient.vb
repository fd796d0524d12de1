''' <summary>
''' The POP3 client that the server test uses, on MailKit's Pop3Client. Message numbers start at 1.
''' </summary>
Public Class PopClient

    Private ReadOnly Client As New MailKit.Net.Pop3.Pop3Client()

    Public Sub New(ByVal Server As String, ByVal Port As Integer)
        Client.Connect(Server, Port, MailKit.Security.SecureSocketOptions.None)
    End Sub

    ''' <summary>
    ''' Throws when the server refuses the account or the password.
    ''' </summary>
    Public Sub Login(ByVal User As String, ByVal Password As String)
        Client.Authenticate(User, Password)
    End Sub

    Public Function GetList() As ArrayList
        Dim List As New ArrayList
        For Number As Integer = 1 To Client.Count
            List.Add(Number)
        Next
        Return List
    End Function

    Public Function GetMail(ByVal Number As Integer) As String
        Return Client.GetMessage(Number - 1).ToString()
    End Function

    Public Sub Close()
        Client.Disconnect(True)
        Client.Dispose()
    End Sub

End Class
