Imports System.IO
Imports System.Threading
Imports MailBee.SmtpMail
Imports Google.Apis.Auth.OAuth2
Imports Google.Apis.Gmail.v1

''' <summary>
''' The SMTP (MailBee) and Gmail helpers of the send code: they fill a message from the screen and
''' the mail list, and the server from the sender shown (the form's mailInstellingen, filled by
''' ZetSchermOmNaarComponent).
''' </summary>
Partial Public Class frm_Mail

    ''' <summary>
    ''' The sender must name a server, a valid address and a port, and with authentication a user
    ''' name; otherwise a message says what is missing.
    ''' </summary>
    Private Function CheckSmtpSettings() As Boolean
        Try
            Fase = 0 : ErBnaam = ""
            Dim melding As String = ""
            If mailInstellingen.smtpServer.Trim = "" Then
                melding = "Vul de mailserver in."
            ElseIf Not CheckEmail(mailInstellingen.afzender, False) Then
                melding = "Vul een geldig e-mailadres van de afzender in."
            ElseIf Val(mailInstellingen.poortIndex) <= 0 Then
                melding = "Vul de poort van de mailserver in."
            ElseIf mailInstellingen.authenticatie And mailInstellingen.smtpGebruikersNaam = "" Then
                melding = "Vul bij authenticatie de gebruikersnaam in."
            End If
            If melding = "" Then Return True
            MessageBox.Show(melding, applicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        Catch ex As Exception
            ErModule = "LogiMail - frm_Mail - CheckSmtpSettings" : ErPres()
            Return False
        End Try
    End Function

    Private Function SetMail(onderwerp As String, body As String, afzender As String, aan As String, bcc As String, cc As String) As Smtp
        Dim mail As New Smtp
        Try
            Fase = 0 : ErBnaam = ""
            mail.From.Email = afzender
            mail.From.DisplayName = txt_AfzNaam.Text
            mail.To.AsString = aan
            ' A CC or BCC of four characters or fewer counts as empty, as in MailViaOutlook.
            If Len(Trim(cc)) > 4 Then mail.Cc.AsString = cc
            If Len(Trim(bcc)) > 4 Then mail.Bcc.AsString = bcc
            mail.Message.Subject = onderwerp
            mail.BodyPlainText = body
        Catch ex As Exception
            ErModule = "LogiMail - frm_Mail - SetMail" : ErPres()
        End Try
        Return mail
    End Function

    ''' <summary>The attachments of the list item (as shown and edited in lsv_Bijlages).</summary>
    Private Sub SetAtachments(mail As Smtp, optie As String, item As objMailGegevens)
        Try
            For Each bijlage In item.listAttachments
                ErBnaam = bijlage
                mail.Message.Attachments.Add(bijlage)
            Next
        Catch ex As Exception
            ErModule = "LogiMail - frm_Mail - SetAtachments" : ErPres()
        End Try
    End Sub

    Private Function SetSMTPSettings() As SmtpServer
        Dim server As New SmtpServer
        Try
            server.Name = mailInstellingen.smtpServer
            server.Port = ConvertToInt32(mailInstellingen.poortIndex)
            If mailInstellingen.authenticatie Then
                server.AccountName = mailInstellingen.smtpGebruikersNaam
                server.Password = mailInstellingen.smtpWachtWoord
            End If
            If mailInstellingen.tlsStart Then server.SslMode = MailBee.Security.SslStartupMode.UseStartTls
        Catch ex As Exception
            ErModule = "LogiMail - frm_Mail - SetSMTPSettings" : ErPres()
        End Try
        Return server
    End Function

    Private Sub VulMailAan(mail As Smtp, item As objMailGegevens)
        mail.To.AsString = item.Email
    End Sub

    Private Sub VulMailBcc(mail As Smtp)
        If Len(Trim(mailInstellingen.bcc)) > 4 Then mail.Bcc.AsString = mailInstellingen.bcc
    End Sub

    ''' <summary>
    ''' The Gmail message. The attachment streams stay open in lstStreams until the message is
    ''' sent.
    ''' </summary>
    Private Function SetMailGoogle(onderwerp As String, body As String, afzender As String, aan As String, bcc As String, cc As String, item As objMailGegevens) As MimeKit.MimeMessage
        Dim bericht As New MimeKit.MimeMessage
        Try
            Fase = 0 : ErBnaam = ""
            bericht.From.Add(New MimeKit.MailboxAddress(txt_AfzNaam.Text, afzender))
            bericht.To.AddRange(Adressen(aan))
            If Len(Trim(cc)) > 4 Then bericht.Cc.AddRange(Adressen(cc))
            If Len(Trim(bcc)) > 4 Then bericht.Bcc.AddRange(Adressen(bcc))
            bericht.Subject = onderwerp
            Dim bouwer As New MimeKit.BodyBuilder With {.TextBody = body}
            For Each bijlage In item.listAttachments
                ErBnaam = bijlage
                Dim stroom As New FileStream(bijlage, FileMode.Open, FileAccess.Read)
                lstStreams.Add(stroom)
                bouwer.Attachments.Add(Path.GetFileName(bijlage), stroom)
            Next
            bericht.Body = bouwer.ToMessageBody
        Catch ex As Exception
            ErModule = "LogiMail - frm_Mail - SetMailGoogle" : ErPres()
        End Try
        Return bericht
    End Function

    Private Shared Function Adressen(lijst As String) As MimeKit.InternetAddressList
        Return MimeKit.InternetAddressList.Parse(lijst.Replace(";", ","))
    End Function

    Private Sub VulMailAanGoogle(bericht As MimeKit.MimeMessage, item As objMailGegevens)
        bericht.To.AddRange(Adressen(item.Email))
    End Sub

    Private Sub VulMailBccGoogle(bericht As MimeKit.MimeMessage)
        If Len(Trim(mailInstellingen.bcc)) > 4 Then bericht.Bcc.AddRange(Adressen(mailInstellingen.bcc))
    End Sub

    ''' <summary>
    ''' Signs in to Gmail as the sender address with the client secrets in Pad (client_secret.json);
    ''' the token is kept in GoogleWebAuthorizationBroker.Folder under the address, as
    ''' txt_AfzEmail_TextChanged looks for it. When sign-in cannot happen, a message and Nothing.
    ''' </summary>
    Private Function SetOAuth2GmailSettings() As GmailService
        Try
            Fase = 0
            ErBnaam = Pad & "client_secret.json"
            Dim credential As UserCredential
            Using stroom As New FileStream(ErBnaam, FileMode.Open, FileAccess.Read)
                credential = GoogleWebAuthorizationBroker.AuthorizeAsync(GoogleClientSecrets.FromStream(stroom).Secrets,
                    {GmailService.Scope.GmailSend}, txt_AfzEmail.Text, CancellationToken.None).Result
            End Using
            Return New GmailService(New Google.Apis.Services.BaseClientService.Initializer With {.HttpClientInitializer = credential, .ApplicationName = "LogiMail"})
        Catch ex As Exception
            MessageBox.Show("Inloggen bij Gmail is niet gelukt." & Environment.NewLine & ex.Message, applicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return Nothing
        End Try
    End Function
End Class
