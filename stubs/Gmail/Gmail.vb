' Stand-in for Google.Apis.Gmail.v1 (the Gmail API client), written for this project: only the types
' and members that LogiMail (008) names. Sending through the Gmail API cannot happen here, so Execute
' fails and LogiMail goes on as it does when the Gmail send fails.
Namespace Google.Apis.Gmail.v1
    Public Class GmailService
        Public Class Scope
            Public Const GmailSend As String = "https://www.googleapis.com/auth/gmail.send"
        End Class

        Public ReadOnly Users As New UsersResource

        Public Sub New()
        End Sub

        Public Sub New(initializer As Google.Apis.Services.BaseClientService.Initializer)
        End Sub
    End Class

    Public Class UsersResource
        Public ReadOnly Messages As New MessagesResource
    End Class

    Public Class MessagesResource
        Public Function Send(body As Data.Message, userId As String) As SendRequest
            Return New SendRequest
        End Function
    End Class

    Public Class SendRequest
        Public Function Execute() As Data.Message
            Throw New NotSupportedException("De Gmail API is hier niet beschikbaar.")
        End Function
    End Class
End Namespace

Namespace Google.Apis.Gmail.v1.Data
    Public Class Message
        Public Property Raw As String
    End Class
End Namespace
