' Stand-in for the MailBee.NET SMTP library (AfterLogic), written for this project with only the
' members LogiMail (008) uses. Smtp.Send hands the message to MailKit: server, port, TLS and login
' come from the SmtpServer that the sender profile filled.
Imports MimeKit

Namespace MailBee
    Public Class [Global]
        Public Shared LicenseKey As String = ""
    End Class
End Namespace

Namespace MailBee.Security
    ''' <summary>Manual: no TLS asked for (MailKit Auto: SSL on port 465, STARTTLS where offered).</summary>
    Public Enum SslStartupMode
        Manual
        UseStartTls
    End Enum
End Namespace

Namespace MailBee.Mime
    Public Class EmailAddress
        Public Email As String = ""
        Public DisplayName As String = ""
        Public Property AsString As String
            Get
                Return New MailboxAddress(DisplayName, Email).ToString
            End Get
            Set(value As String)
                Dim adres As MailboxAddress = Nothing
                If MailboxAddress.TryParse(value & "", adres) Then Email = adres.Address : DisplayName = adres.Name
            End Set
        End Property
    End Class

    ''' <summary>One or more addresses, separated by commas or semicolons.</summary>
    Public Class EmailAddressCollection
        Public AsString As String = ""
    End Class

    Public Class MailMessage
        Public Subject As String = ""
        Public BodyPlainText As String = ""
        ''' <summary>File names of the attachments.</summary>
        Public ReadOnly Attachments As New List(Of String)
    End Class
End Namespace

Namespace MailBee.SmtpMail
    Public Class SmtpServer
        Public Name As String = ""
        Public Port As Integer = 25
        Public AccountName As String = ""
        Public Password As String = ""
        Public SslMode As MailBee.Security.SslStartupMode = MailBee.Security.SslStartupMode.Manual
    End Class

    Public Class Smtp
        Implements IDisposable

        Public ReadOnly SmtpServers As New List(Of SmtpServer)
        Public From As New MailBee.Mime.EmailAddress
        Public [To] As New MailBee.Mime.EmailAddressCollection
        Public Cc As New MailBee.Mime.EmailAddressCollection
        Public Bcc As New MailBee.Mime.EmailAddressCollection
        Public Message As New MailBee.Mime.MailMessage
        Public MaxThreadCount As Integer = 1

        Public Property BodyPlainText As String
            Get
                Return Message.BodyPlainText
            End Get
            Set(value As String)
                Message.BodyPlainText = value
            End Set
        End Property

        ''' <summary>Sends through the first server; a failure throws, with the server's answer as message.</summary>
        Public Function Send() As Boolean
            Dim bericht As New MimeMessage
            bericht.From.Add(New MailboxAddress(From.DisplayName, From.Email))
            VoegToe(bericht.To, [To].AsString)
            VoegToe(bericht.Cc, Cc.AsString)
            VoegToe(bericht.Bcc, Bcc.AsString)
            bericht.Subject = Message.Subject
            Dim bouwer As New BodyBuilder With {.TextBody = Message.BodyPlainText}
            For Each bijlage In Message.Attachments
                ' The name after the last \ or /, as on Windows.
                bouwer.Attachments.Add(System.IO.Path.GetFileName(bijlage.Replace("\", "/")), System.IO.File.ReadAllBytes(bijlage))
            Next
            bericht.Body = bouwer.ToMessageBody
            Dim server = SmtpServers(0)
            Dim opties = MailKit.Security.SecureSocketOptions.Auto
            If server.SslMode = MailBee.Security.SslStartupMode.UseStartTls Then opties = MailKit.Security.SecureSocketOptions.StartTls
            Using client As New MailKit.Net.Smtp.SmtpClient
                client.Connect(server.Name, server.Port, opties)
                If server.AccountName <> "" Then client.Authenticate(server.AccountName, server.Password)
                client.Send(bericht)
                client.Disconnect(True)
            End Using
            Return True
        End Function

        Private Shared Sub VoegToe(lijst As InternetAddressList, adressen As String)
            If Trim(adressen & "") <> "" Then lijst.AddRange(InternetAddressList.Parse(adressen.Replace(";", ",")))
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class
End Namespace
