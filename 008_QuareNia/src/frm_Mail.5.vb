' Prepares the mail form for the batch options SeriePrintenSlips, SerieJo and SerieLa, and sends
' one message per entry of the shared listMailGegevens. Each Set...Instellingen method has
' objMailGegevens.ReadFile fill that list, calls FillListView to show it, and switches the form
' into batch mode by hiding the manual recipient and attachment controls. The two send methods
' then handle one entry at a time, one through the Gmail API with a MimeKit message and the other
' through a MailBee Smtp sender. Both send methods apply the same address checks and subject
' rules, update the caller's ByRef counters and append each result to the log form. The Shown
' handler makes sure a sender exists, and LeesMailTekst loads numbered body templates from disk.
Imports System.Net.Mail
Imports System
Imports System.IO
Imports System.Threading
Imports System.ComponentModel
Imports System.Collections.Generic
Imports System.Runtime
Imports MailBee.Mime
Imports MailBee.SmtpMail
Imports MailBee.ImapMail
Imports System.Text
Imports Google.Apis.Auth.OAuth2
Imports Google.Apis.Gmail.v1
Imports Google.Apis.Gmail.v1.Data
Imports Google.Apis.Services
Imports SelnoDor

Partial Public Class frm_Mail
    Inherits System.Windows.Forms.Form

#Disable Warning BC42105 ' Functievoorwaarden bereiken niet altijd een waarde
#Disable Warning BC42105 ' Functievoorwaarden bereiken niet altijd een waarde
#Disable Warning BC42105 ' Functievoorwaarden bereiken niet altijd een waarde
#Disable Warning BC42105 ' Functievoorwaarden bereiken niet altijd een waarde
#Enable Warning BC42105 ' Functievoorwaarden bereiken niet altijd een waarde
#Enable Warning BC42105 ' Functievoorwaarden bereiken niet altijd een waarde
#Enable Warning BC42105 ' Functievoorwaarden bereiken niet altijd een waarde
#Enable Warning BC42105 ' Functievoorwaarden bereiken niet altijd een waarde
    ''' <summary>
    ''' Sets up the form for SeriePrintenSlips; the send methods later build each subject from the
    ''' attachment file name, so the subject box text shown here is not used for this option.
    ''' </summary>
    Public Sub SetSeriePrintenSlipsInstellingen(frm As frm_Mail)
        Try
            ' Fase and ErBnaam are shared fields cleared on entry; Fase is moved on after the
            ' layout steps, so its value shows how far the method got when the Catch runs.
            Fase = 0
            ErBnaam = ""
            frm.cmd_MailLokaal.Visible = False
            frm.lbl_FormTitle.Text = "Er staat een bestand Emailen salarisspecificaties klaar." & Environment.NewLine & "Het onderwerp wordt door LogiSal bepaald." & Environment.NewLine & "Pas de tekst eventueel aan." & Environment.NewLine & Environment.NewLine & "Gmail: Server=smtp.gmail.com. Authenticatie aan. Vul uw Gmail email en ww in. Poort=465. TLS uit."
            frm.txt_Onderwerp.Text = "Salarisspecificaties"
            Dim mailGegevens As New objMailGegevens
            ' The form is switched to batch layout only when ReadFile returns True; otherwise only
            ' the title, subject and hidden local-mail button set above remain.
            If mailGegevens.ReadFile(listMailGegevens, objMailGegevens.eOptie.SeriePrintenSlips, gebruiker.loginNaam) Then
                FillListView(frm, "SeriePrintenSlips")
                frm.cmd_Toevoegen.Visible = False
                frm.cmd_Verwijder.Visible = False
                frm.cmd_VerwijderAll.Visible = False
                frm.cmd_VerwijderAll.Visible = False
                frm.txt_CC.Visible = False
                frm.lbl_CC.Visible = False
                ' The recipient box only gets a label here, because each entry carries its own
                ' address that the send methods use.
                frm.txt_Aan.Text = "Lijst van werknemers"
                frm.txt_Onderwerp.Text = "Wordt automatisch gegenereerd"
                frm.txt_Onderwerp.Enabled = True
                ' The attachment list takes over the height freed by the hidden CC controls.
                frm.lsv_Bijlages.Height += 40
                Fase = 245
                frm.txt_Body.Text = "Geachte heer/mevrouw," & Environment.NewLine & Environment.NewLine & "Bijgaand sturen wij u uw salarisspecificatie."
            End If
        Catch ex As Exception
            ErModule = "LogiMail - frm_Mail - SetSeriePrintenSlipsInstellingen"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Same setup as the salary slip batch, but for SerieJo; the send methods prefix each subject
    ''' with "Jaaropgaaf" and the attachment file name.
    ''' </summary>
    Public Sub SetSerieJoInstellingen(frm As frm_Mail)
        Try
            Fase = 0
            ErBnaam = ""
            frm.cmd_MailLokaal.Visible = False
            frm.lbl_FormTitle.Text = "Er staat een bestand Email Jaaropgaven klaar." & Environment.NewLine & "Het onderwerp wordt door LogiSal bepaald." & Environment.NewLine & "Pas de tekst indien gewenst aan." & Environment.NewLine & Environment.NewLine & "Gmail: Server=smtp.gmail.com. Authenticatie aan. Vul uw Gmail email en ww in. Poort=465. TLS uit."
            frm.txt_Onderwerp.Text = "Jaaropgave"
            Dim mailGegevens As New objMailGegevens
            If mailGegevens.ReadFile(listMailGegevens, objMailGegevens.eOptie.SerieJo, gebruiker.loginNaam) Then
                FillListView(frm, "SerieJo")
                ' This value is replaced by 245 a few lines further down, so only a failure in
                ' between leaves Fase at 541.
                Fase = 541
                frm.cmd_Toevoegen.Visible = False
                frm.cmd_Verwijder.Visible = False
                frm.cmd_VerwijderAll.Visible = False
                frm.cmd_VerwijderAll.Visible = False
                frm.txt_CC.Visible = False
                frm.lbl_CC.Visible = False
                frm.txt_Aan.Text = "Lijst van werknemers"
                frm.txt_Onderwerp.Text = "Wordt automatisch gegenereerd"
                frm.txt_Onderwerp.Enabled = True
                frm.lsv_Bijlages.Height += 40
                Fase = 245
                frm.txt_Body.Text = "Geachte heer/mevrouw," & Environment.NewLine & Environment.NewLine & "Bijgaand sturen wij u uw jaaropgaaf."
            End If
        Catch ex As Exception
            ErModule = "LogiMail - frm_Mail - SetSerieJoInstellingen"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Sets up the SerieLa batch; the subject box is disabled because each subject is built per
    ''' entry from NaamTijdvak and WerkgeverNummer, and the body per entry by CreateBody.
    ''' </summary>
    Private Sub SetSerieLaInstellingen(frm As frm_Mail)
        Try
            Fase = 0
            ErBnaam = ""
            frm.cmd_MailLokaal.Visible = False
            frm.lbl_FormTitle.Text = "Er staat een bestand Emailen Loonaangiften klaar." & Environment.NewLine & "Het onderwerp wordt door LogiSal bepaald." & Environment.NewLine & "Pas de tekst eventueel aan. LogiSal vult deze aan met betaalkenmerk en bedrag." & Environment.NewLine & Environment.NewLine & "Gmail: Server=smtp.gmail.com. Authenticatie aan. Vul uw Gmail email en ww in. Poort=465. TLS uit."
            frm.txt_Onderwerp.Text = "Loonaangifte betaalinformatie"
            Dim mailGegevens As New objMailGegevens
            If mailGegevens.ReadFile(listMailGegevens, objMailGegevens.eOptie.SerieLa, gebruiker.loginNaam) Then
                FillListView(frm, "SerieLa")
                Fase = 241
                frm.cmd_Toevoegen.Visible = False
                frm.cmd_Verwijder.Visible = False
                frm.cmd_VerwijderAll.Visible = False
                frm.txt_CC.Visible = False
                frm.lbl_CC.Visible = False
                frm.txt_Aan.Text = "Lijst van loonaangiften"
                frm.txt_Onderwerp.Text = "Loonaangifte <tijdvak> <klantnr+naam>"
                frm.txt_Onderwerp.Enabled = False
                frm.lsv_Bijlages.Height += 40
                Fase = 245
                ' Reads the payment deadline from the first list entry, so the list must hold at
                ' least one entry; with an empty list the index throws and the Catch reports the
                ' error.
                frm.txt_Body.Text = "Geachte heer/mevrouw," & Environment.NewLine & Environment.NewLine & "Wij hebben uw loonaangifte samengesteld en ingediend." & Environment.NewLine & "Het bedrag moet ontvangen zijn op " & listMailGegevens(0).OntvangstBetalingUiterlijk & "." & Environment.NewLine & Environment.NewLine & "Belastingdienst IBAN: NL86INGB0002445588 BIC: INGBNL2A." & Environment.NewLine & "Vanaf G-rekening: IBAN: NL78INGB0000444040 BIC: INGBNL2A." & Environment.NewLine & Environment.NewLine & "Deze e-mail is geautomatiseerd vervaardigd en daarom niet ondertekend." & Environment.NewLine & Environment.NewLine & "Hieronder vindt u de informatie voor het betalen."
            End If
        Catch ex As Exception
            ErModule = "LogiMail - frm_Mail - SetSerieLaInstellingen"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds the attachment list's columns and rows for the given option. The option is compared
    ''' in upper case, so "SerieLa" and "SERIELA" both select the same layout.
    ''' </summary>
    Public Sub FillListView(frm As frm_Mail, optie As String)
        Try
            Fase = 0
            ErBnaam = ""
            frm.lsv_Bijlages.Columns.Clear()
            frm.lsv_Bijlages.Items.Clear()
            Dim lvi1 As ListViewItem
            If optie.ToUpper = "SERIELA" Then
                'Bedrijf
                frm.lsv_Bijlages.Columns.Add("Bedrijf", 200)
                'Betalingskenmerk
                frm.lsv_Bijlages.Columns.Add("Betalingskenmerk", 150)
                'Bedrag
                frm.lsv_Bijlages.Columns.Add("Bedrag", 100)
                'E-mail
                frm.lsv_Bijlages.Columns.Add("E-mail", 150)
                'Vul de arraylist met gegevens
                For Each gegevensLA In listMailGegevens
                    ' The first column shows WerkgeverNummer, although the column header reads
                    ' "Bedrijf".
                    lvi1 = New ListViewItem(gegevensLA.WerkgeverNummer, 0)
                    lvi1.SubItems.Add(gegevensLA.BetaalKenmerk)
                    lvi1.SubItems.Add(gegevensLA.Bedrag)
                    lvi1.SubItems.Add(gegevensLA.Email)
                    frm.lsv_Bijlages.Items.Add(lvi1)
                Next
            ElseIf optie.ToUpper = "SERIEJO" Then
                'Werknemer
                frm.lsv_Bijlages.Columns.Add("Werknemer", 140)
                'Email
                frm.lsv_Bijlages.Columns.Add("E-mail", 140)
                'Bijlage
                frm.lsv_Bijlages.Columns.Add("Bijlage", 320)
                'Vul de arraylist met gegevens
                For Each gegevensSeriePrintenSlips In listMailGegevens
                    lvi1 = New ListViewItem(gegevensSeriePrintenSlips.WerkNemerNaam, 0)
                    lvi1.SubItems.Add(gegevensSeriePrintenSlips.Email)
                    lvi1.SubItems.Add(gegevensSeriePrintenSlips.Attachment)
                    frm.lsv_Bijlages.Items.Add(lvi1)
                Next
            ElseIf optie.ToUpper = "SERIEPRINTENSLIPS" Then
                'Werknemer
                frm.lsv_Bijlages.Columns.Add("Werknemer", 140)
                'Email
                frm.lsv_Bijlages.Columns.Add("E-mail", 140)
                'Bijlage
                frm.lsv_Bijlages.Columns.Add("Bijlage", 150)
                'Werkgever
                frm.lsv_Bijlages.Columns.Add("Werkgever", 100)
                'Vul de arraylist met gegevens
                For Each gegevensGdSl In listMailGegevens
                    lvi1 = New ListViewItem(gegevensGdSl.WerkNemerNaam, 0)
                    lvi1.SubItems.Add(gegevensGdSl.Email)
                    lvi1.SubItems.Add(gegevensGdSl.Attachment)
                    lvi1.SubItems.Add(gegevensGdSl.WerkgeverNummer)
                    ' Sets Erzijnmeerwgs when the employer number changes between entries and the
                    ' previous one is numerically nonzero. For example, with entries "12", "12",
                    ' "15" and WgNr starting empty, Val("") is 0 at the first entry, so the flag
                    ' stays off. The second entry matches, and at the third, "15" <> "12" and
                    ' Val("12") = 12, so the flag is set. WgNr is not reset in this method, so it
                    ' carries over from earlier calls.
                    If gegevensGdSl.WerkgeverNummer <> WgNr And Val(WgNr) <> 0 Then
                        Erzijnmeerwgs = True
                    End If
                    ' WgNr ends up holding the last entry's employer number once the loop
                    ' finishes.
                    WgNr = gegevensGdSl.WerkgeverNummer
                    frm.lsv_Bijlages.Items.Add(lvi1)
                Next
            Else
                'Vul de arraylist met gegevens
                frm.lsv_Bijlages.Columns.Add("Bijlage", frm.lsv_Bijlages.Width - 10)
                ' Any other option lists only the attachments of the first entry in one column
                ' sized to the control width; this also needs a non-empty list.
                For Each attachment In listMailGegevens(0).listAttachments
                    frm.lsv_Bijlages.Items.Add(attachment)
                Next
            End If
        Catch ex As Exception
            ErModule = "LogiMail - frm_Mail - FillListView"
            ErPres()
        End Try
    End Sub
#Disable Warning BC42105 ' Functievoorwaarden bereiken niet altijd een waarde
    ''' <summary>
    ''' Runs once the form is visible: with no sender yet it starts the new-sender flow directly,
    ''' otherwise it loads the sender selected by Defaultje.
    ''' </summary>
    Private Sub frm_Mail_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        Try
            Me.BringToFront()
            ' AfzLaatste = 0 means no sender exists yet, so the new-sender click handler is called
            ' in code rather than waiting for the user to click it.
            If AfzLaatste = 0 Then
                lblAfzNr.Text = "0"
                MessageBox.Show("U dient uw eerste afzender aan te maken. Dat start nu.", applicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                btnAfzNieuw_Click_1(sender, e)
            Else
                VulAfzender(Defaultje)
            End If
            ' Brought to the front again because the message box and sender dialog may have taken
            ' focus.
            Me.BringToFront()
        Catch ex As Exception
            ErModule = "LogiMail - frm_Mail - frm_Mail_Shown"
            ErPres()
        End Try
    End Sub
#Enable Warning BC42105 ' Functievoorwaarden bereiken niet altijd een waarde
    ''' <summary>
    ''' Sends one batch entry through the Gmail API. The address is checked first, then the MimeKit
    ''' message is built, serialised, base64url-encoded and sent as the raw message. The outcome
    ''' updates the caller's counters and the log form.
    ''' </summary>
    Private Sub VerzendEenMailVanSerieGoogle(mailItem As objMailGegevens, frm As frm_MailLog, optie As String, ByRef tellerSuccesvol As Integer, ByRef tellerFailed As Integer)
        Try
            Dim service As New GmailService
            Dim builder As New MimeKit.BodyBuilder
            Dim message As New MimeKit.MimeMessage
            Dim multipart As New MimeKit.Multipart("mixed")
            'From
            message.From.Add(New MimeKit.MailboxAddress(txt_AfzNaam.Text, txt_AfzEmail.Text))
            'Aan
            If mailItem.Email.ToUpper = "GEEN E-MAIL!" Then
                tellerFailed += 1
                frm.txt_Log.Text += "FOUT Wg: " & mailItem.WerkgeverNummer & If(mailItem.WerkNemerNaam = Nothing, "", " Wn: " & mailItem.WerkNemerNaam) & " Geen e-mailadres" & Environment.NewLine
                frm.txt_Log.Select(frm.txt_Log.TextLength, 0)
                frm.txt_Log.ScrollToCaret()
                frm.Refresh()
                Return
            ElseIf Not CheckEmail(mailItem.Email, False) Then
                tellerFailed += 1
                frm.txt_Log.Text += "FOUT Wg: " & mailItem.WerkgeverNummer & If(mailItem.WerkNemerNaam = Nothing, "", " Wn: " & mailItem.WerkNemerNaam) & " Foutief e-mailadres" & Environment.NewLine
                frm.txt_Log.Select(frm.txt_Log.TextLength, 0)
                frm.txt_Log.ScrollToCaret()
                frm.Refresh()
            Else
                VulMailAanGoogle(message, mailItem)
                'BCC
                VulMailBccGoogle(message)
                'Body Text
                Dim Body As String = ""
                ' The option is matched case-sensitively here, so the caller must pass it in upper
                ' case.
                Select Case optie
                    Case "SERIELA"
                        Dim BodyTextFactuur As String = CreateBody(mailItem)
                        Body = BodyTextFactuur
                        'Onderwerp
                        message.Subject = "Loonaangifte " & mailItem.NaamTijdvak & " - " & mailItem.WerkgeverNummer
                    Case "SERIEPRINTENSLIPS"
                        Body = txt_Body.Text
                        ' The subject takes the file name after the last backslash, for example
                        ' "C:\slips\Jan.pdf" gives "Salarisspecificatie Jan.pdf". With no
                        ' backslash, LastIndexOf gives -1, so the whole path is used. This case
                        ' needs a non-Nothing attachment path, otherwise Substring throws and the
                        ' outer Catch reports it.
                        message.Subject = "Salarisspecificatie " & mailItem.Attachment.Substring(mailItem.Attachment.LastIndexOf("\") + 1)
                    Case "SERIEPRINTENKOSTPRIJS"
                        Body = txt_Body.Text
                        'Onderwerp
                        message.Subject = "Kostprijsspecificatie " & mailItem.Attachment.Substring(mailItem.Attachment.LastIndexOf("\") + 1)
                    Case "SERIEJO"
                        Body = txt_Body.Text
                        message.Subject = "Jaaropgaaf " & mailItem.Attachment.Substring(mailItem.Attachment.LastIndexOf("\") + 1)
                    Case Else
                        Body = txt_Body.Text
                        'Onderwerp
                        message.Subject = txt_Onderwerp.Text
                End Select
                builder.TextBody = Body
                'Bijlage toevoegen als die er is 
                If mailItem.Attachment <> Nothing Then
                    builder.Attachments.Add(mailItem.Attachment)
                End If
                message.Body = builder.ToMessageBody
                'hier Google
                service = SetOAuth2GmailSettings()
                Dim gmailMessage As New Google.Apis.Gmail.v1.Data.Message
                Dim stream As New MemoryStream
                ' The Gmail API expects the full MIME message in the Raw field as base64url text,
                ' so the message is written to memory, decoded as UTF-8 and passed to
                ' StringToBase64url.
                message.WriteTo(stream, CancellationToken.None)
                ' convert Stream to byte array
                Dim buffer() As Byte = stream.ToArray
                'convert byte array to string
                Dim messageString = Encoding.UTF8.GetString(buffer)
                'convert string to Base64Url
                gmailMessage.Raw = StringToBase64url(messageString)
                Dim MessageIsSent As Boolean = False
                Try
                    ' "me" stands for the authenticated account. Any exception is swallowed here
                    ' and only leaves MessageIsSent False, so the entry is counted as failed
                    ' instead of stopping the batch.
                    service.Users.Messages.Send(gmailMessage, "me").Execute()
                    MessageIsSent = True
                Catch ex As Exception
                End Try

                'Streams van de bijlagen sluiten
                For Each bestandStream In lstStreams
                    bestandStream.Dispose()
                Next
                If MessageIsSent Then
                    ' Marks the entry as sent so callers can tell which entries went out.
                    mailItem.MailVerzonden = True
                    tellerSuccesvol += 1
                    frm.txt_Log.Text += "Wg: " & mailItem.WerkgeverNummer & If(mailItem.WerkNemerNaam = Nothing, "", " Wn: " & mailItem.WerkNemerNaam) & "    mail verstuurd naar " & mailItem.Email & Environment.NewLine
                Else
                    tellerFailed += 1
                    frm.txt_Log.Text += "FOUT Wn: " & mailItem.WerkNemerNaam & " email " & mailItem.Email & Environment.NewLine
                End If
                frm.txt_Log.Select(frm.txt_Log.TextLength, 0)
                frm.txt_Log.ScrollToCaret()
                frm.Refresh()
            End If
        Catch ex As Exception
            ErModule = "LogiMail - frm_Mail - VerzendEenMailVanSerieGoogle"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' SMTP counterpart of the Gmail method. A new MailBee Smtp sender is created for each entry
    ''' with the settings from SetSMTPSettings, and the same address checks, subject rules and
    ''' counters apply. The sender is disposed on both the normal path and the error path.
    ''' </summary>
    Private Sub VerzendEenMailVanSerie(mailItem As objMailGegevens, frm As frm_MailLog, optie As String, ByRef tellerSuccesvol As Integer, ByRef tellerFailed As Integer)
        Dim objMailsender As Smtp = Nothing
        Try
            Dim mailServer = New SmtpServer()
            ' The SmtpServer created on the previous line is replaced by the configured one from
            ' SetSMTPSettings.
            mailServer = SetSMTPSettings()
            objMailsender = New Smtp()
            objMailsender.SmtpServers.Add(mailServer)
            'Afzender
            objMailsender.From.AsString = mailInstellingen.afzender
            objMailsender.From.Email = txt_AfzEmail.Text
            objMailsender.From.DisplayName = txt_AfzNaam.Text
            ' Limits the sender to one thread, so the send below completes before the method
            ' continues.
            objMailsender.MaxThreadCount = 1
            'Aan
            If mailItem.Email.ToUpper = "GEEN E-MAIL!" Then
                tellerFailed += 1
                frm.txt_Log.Text += "FOUT Wg: " & mailItem.WerkgeverNummer & If(mailItem.WerkNemerNaam = Nothing, "", " Wn: " & mailItem.WerkNemerNaam) & " Geen e-mailadres" & Environment.NewLine
                frm.txt_Log.Select(frm.txt_Log.TextLength, 0)
                frm.txt_Log.ScrollToCaret()
                frm.Refresh()
            ElseIf Not CheckEmail(mailItem.Email, False) Then
                tellerFailed += 1
                frm.txt_Log.Text += "FOUT Wg: " & mailItem.WerkgeverNummer & If(mailItem.WerkNemerNaam = Nothing, "", " Wn: " & mailItem.WerkNemerNaam) & " Foutief e-mailadres" & Environment.NewLine
                frm.txt_Log.Select(frm.txt_Log.TextLength, 0)
                frm.txt_Log.ScrollToCaret()
                frm.Refresh()
            Else
                VulMailAan(objMailsender, mailItem)
                'BCC
                VulMailBcc(objMailsender)
                'Body Text
                Select Case optie
                    Case "SERIELA"
                        Dim BodyTextFactuur As String = CreateBody(mailItem)
                        objMailsender.BodyPlainText = BodyTextFactuur
                        'Onderwerp
                        objMailsender.Message.Subject = "Loonaangifte " & mailItem.NaamTijdvak & " - " & mailItem.WerkgeverNummer
                    Case "SERIEPRINTENSLIPS"
                        objMailsender.BodyPlainText = txt_Body.Text
                        objMailsender.Message.Subject = "Salarisspecificatie " & mailItem.Attachment.Substring(mailItem.Attachment.LastIndexOf("\") + 1)
                    Case "SERIEPRINTENKOSTPRIJS"
                        objMailsender.BodyPlainText = txt_Body.Text
                        'Onderwerp
                        objMailsender.Message.Subject = "Kostprijsspecificatie " & mailItem.Attachment.Substring(mailItem.Attachment.LastIndexOf("\") + 1)
                    Case "SERIEJO"
                        objMailsender.BodyPlainText = txt_Body.Text
                        objMailsender.Message.Subject = "Jaaropgaaf " & mailItem.Attachment.Substring(mailItem.Attachment.LastIndexOf("\") + 1)
                    Case Else
                        objMailsender.BodyPlainText = txt_Body.Text
                        'Onderwerp
                        objMailsender.Message.Subject = txt_Onderwerp.Text
                End Select
                'Bijlage toevoegen als die er is 
                If mailItem.Attachment <> Nothing Then
                    ' Clears any attachments before adding this entry's file, so the message
                    ' carries only that file.
                    objMailsender.Message.Attachments.Clear()
                    objMailsender.Message.Attachments.Add(mailItem.Attachment)
                End If
                'Daadwerkelijk verzenden
                Dim MessageIsSent As Boolean = objMailsender.Send()
                If MessageIsSent Then
                    mailItem.MailVerzonden = True
                    tellerSuccesvol += 1
                    frm.txt_Log.Text += "Wg: " & mailItem.WerkgeverNummer & If(mailItem.WerkNemerNaam = Nothing, "", " Wn: " & mailItem.WerkNemerNaam) & "    mail verstuurd naar " & mailItem.Email & Environment.NewLine
                    frm.txt_Log.Select(frm.txt_Log.TextLength, 0)
                    frm.txt_Log.ScrollToCaret()
                    frm.Refresh()
                Else
                    tellerFailed += 1
                    frm.txt_Log.Text += "FOUT Wn: " & mailItem.WerkNemerNaam & " email " & mailItem.Email & Environment.NewLine
                    frm.txt_Log.Select(frm.txt_Log.TextLength, 0)
                    frm.txt_Log.ScrollToCaret()
                    frm.Refresh()
                End If
            End If
            objMailsender.Dispose()
        Catch ex As Exception
            ' Disposes the sender if an exception happens after it was created, because the
            ' Dispose on the normal path is skipped then.
            If objMailsender IsNot Nothing Then objMailsender.Dispose()
            ErModule = "LogiMail - frm_Mail - VerzendEenMailVanSerie"
            ErPres()
        End Try
    End Sub
    Private Sub txt_Afzender_Leave(sender As Object, e As EventArgs)
        Try
        Catch ex As Exception
            ErModule = "LogiMail - frm_Mail - txt_Afzender_Leave"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Loads body template 1, clears the edit flag because the text now matches the file, and
    ''' records which template button was used.
    ''' </summary>
    Private Sub btn_T1_Click(sender As Object, e As EventArgs) Handles btn_T1.Click
        Try
            LeesMailTekst(1)
            TekstGewijzigd = False
            KnopNr = 1
        Catch ex As Exception
            ErModule = "LogiMail - frm_Mail - btn_T1_Click"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Builds the template path from the shared folder Pad, for example MailNr 3 gives Pad &amp;
    ''' "mailtekst3.kop". The body is cleared first, so a missing file leaves it empty instead of
    ''' keeping the previous text.
    ''' </summary>
    Private Sub LeesMailTekst(MailNr As Integer)
        Try
            Dim File As String = Pad & "mailtekst" & MailNr.ToString & ".kop"
            ' ErBnaam holds the file path so the error handler can report which file failed.
            ErBnaam = File
            TekstGetal = MailNr
            txt_Body.Text = ""
            If System.IO.File.Exists(File) Then
                Dim TextLine As String = ""
                Dim objReader As System.IO.StreamReader
                ' The whole file is read at once and becomes the body text unchanged.
                objReader = System.IO.File.OpenText(File)
                TextLine = objReader.ReadToEnd()
                objReader.Close()
                txt_Body.Text = TextLine
            End If
        Catch ex As Exception
            ErModule = "LogiMail - frm_Mail - LeesMailTekst"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Focusing the body resets the edit flag, so only changes made after focus count as edits.
    ''' </summary>
    Private Sub txt_Body_GotFocus(sender As Object, e As EventArgs) Handles txt_Body.GotFocus
        TekstGewijzigd = False
    End Sub
End Class
