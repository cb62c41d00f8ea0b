' Sends mail from the form in several ways and prepares the form's fields for two of its modes. A
' single message goes through a COM-created Outlook application, with a mailto URI as fallback.
' Single and series messages go through either the Gmail API or a MailBee SMTP client, chosen by
' the configured server name. The setup methods read stored mail data into listMailGegevens, whose
' first entry supplies attachments and, in general mode, the recipient, subject and body. Every
' method records the step it is on in the shared Fase counter and reports failures through
' ErModule and ErPres; MailViaOutlook's error handler branches on the Fase value left behind.
Imports System.Net.Mail
Imports System.Windows.Forms
Imports LogiSal.GeneralFunctions

Partial Public Class frm_Mail
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the text of one message: the form's body text, then the item's payment reference and
    ''' amount, each after a blank line, with ".--" after the amount.
    ''' </summary>
    Private Function CreateBody(ByVal item As SelnoDor.objMailGegevens) As String
        Try

            Fase = 0
            ErBnaam = ""
            Dim BodyTekst As String
            BodyTekst = txt_Body.Text & Environment.NewLine & Environment.NewLine & "Betaalkenmerk " &
                                       item.BetaalKenmerk & Environment.NewLine & Environment.NewLine &
                                       "Bedrag Euro " & item.Bedrag & ".--"

            ' Val reads leading digits only and gives 0 for non-numeric text, so "-5", "0.00" and
            ' "abc" all add the warning, while "12,50" reads as 12 and adds none.
            If Val(item.Bedrag) <= 0 Then
                BodyTekst = BodyTekst & Environment.NewLine & Environment.NewLine & "Let op: het bedrag is NUL of NEGATIEF."
            End If
            Return BodyTekst

        Catch ex As Exception
            ErModule = "LogiMail - frm_Mail - CreateBody"
            ErPres()
            ' An empty string is returned after the error is reported, so callers get no body
            ' rather than an exception.
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Handles a send through the local mail client: stores the sender settings, checks the To
    ''' field, saves changed mail text, then hands off to MailViaOutlook.
    ''' </summary>
    Private Sub cmd_MailLokaal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_MailLokaal.Click

        Try


            Call ZetSchermOmNaarComponent()

            ' The sender number shown in lblAfzNr is converted and passed on, so the label must
            ' hold numeric text for this step to succeed.
            Dim teardet As Integer = ConvertToInt32(lblAfzNr.Text)
            Call SchrijfAfzenders(teardet)

            Call SchrijfAfzNaarBestand()
            ' The sender calls above run before this check, so they still happen when the click
            ' stops here because To is empty.
            If txt_Aan.Text.Length = 0 Then
                MessageBox.Show("Veld 'Aan' is verplicht.", "LogiSal Mail", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            ' Fase values 429 and 444 mark the save and the hand-off steps for the error report.
            Fase = 429
            If TekstGewijzigd = True Then Call OpslaanMailTekstGewijzigd()

            Fase = 444
            Call MailViaOutlook()

        Catch ex As Exception
            ErModule = "LogiMail - frm_Mail - cmd_MailLokaal"
            ErPres()
        End Try

    End Sub
    ''' <summary>
    ''' Fallback that opens a mailto URI built from the form fields; MailViaOutlook calls it when an
    ''' Outlook send fails.
    ''' </summary>
    Private Sub MailViaProces()

        Try
            Dim pmailText As String = ""
            Dim llogText As String
            Dim ltitleText As String

            Fase = 1
            pmailText = "mailto:" & txt_Aan.Text

            Fase = 11
            If Len(Trim(txt_CC.Text)) > 4 Then
                pmailText = pmailText & "?cc="
                pmailText = pmailText & txt_CC.Text
            End If

            Fase = 20
            If Len(Trim(txt_BCC.Text)) > 4 Then
                pmailText = pmailText & If(pmailText.Contains("?"), "&bcc=", "?bcc=")
                pmailText = pmailText & txt_BCC.Text
            End If

            Fase = 30
            ' A subject parameter is always added, which is why the body can always be joined with
            ' "&" below.
            pmailText = pmailText & If(pmailText.Contains("?"), "&subject=", "?subject=")
            ' Subject and body are percent-escaped with EscapeDataString, while addresses and
            ' attachment paths are appended exactly as typed.
            pmailText = pmailText & Uri.EscapeDataString(txt_Onderwerp.Text)

            Fase = 40
            pmailText = pmailText & "&body="
            pmailText = pmailText & Uri.EscapeDataString(txt_Body.Text)

            Fase = 50
            ' Only the first item's attachments are used. An empty listMailGegevens adds no
            ' attachments.
            If listMailGegevens.Count > 0 Then
                For Each l As String In listMailGegevens(0).listAttachments

                    Fase = 51
                    pmailText = pmailText & "&attachment="
                    pmailText = pmailText & l
                Next
            End If

            Fase = 60
            MsgBox(pmailText)

            Fase = 70
            ' The finished URI string is passed to Process.Start as the process to open.
            Process.Start(pmailText)

            Fase = 80
            ltitleText = "E-mail via Process"
            llogText = "De e-mail is aangeboden via het Process-protocoll " & Environment.NewLine
            MessageBox.Show(llogText, ltitleText, MessageBoxButtons.OK, MessageBoxIcon.Information)

        Catch ex As Exception
            ErModule = "LogiMail - frm_Mail - MailViaProces"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Creates and sends one message through the Outlook object model from the form fields. On
    ''' failure it falls back to MailViaProces.
    ''' </summary>
    Private Sub MailViaOutlook()
        Try
            Dim lolApp As Microsoft.Office.Interop.Outlook.Application
            Dim lolNmsp As Microsoft.Office.Interop.Outlook._NameSpace
            Dim lnewMail As Microsoft.Office.Interop.Outlook.MailItem
            Dim lolRecipientAan As Microsoft.Office.Interop.Outlook.Recipients
            Dim strAttachment As String

            Fase = 1

            Fase = 2
            Dim ci As New Guid("0006F03A-0000-0000-C000-000000000046")
            ' Instantiates the COM class registered under this CLSID and casts it to the interop
            ' Application type; a failure here leaves Fase at 2.
            lolApp = CType(Activator.CreateInstance(System.Runtime.InteropServices.Marshal.GetTypeFromCLSID(ci)), Microsoft.Office.Interop.Outlook.Application)

            Fase = 3
            ' Get the namespace object (it contains all outlook objects).
            lolNmsp = lolApp.Session
            ' Get the CONCEPT folder.
            Dim myInbox As Microsoft.Office.Interop.Outlook.MAPIFolder
            Fase = 4

            Fase = 5
            ' The folder is fetched but not used further below.
            myInbox = lolNmsp.GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderDrafts)

            Fase = 10
            lnewMail = CType(lolApp.CreateItem(Microsoft.Office.Interop.Outlook.OlItemType.olMailItem), Microsoft.Office.Interop.Outlook.MailItem)

            Fase = 20
            lolRecipientAan = lnewMail.Recipients

            Fase = 30
            lolRecipientAan.Add(txt_Aan.Text)

            Fase = 40
            ' Uses the same "longer than 4 trimmed characters" rule as MailViaProces, so both
            ' routes drop the same short CC and BCC entries.
            If Len(Trim(txt_CC.Text)) > 4 Then
                lnewMail.CC = (txt_CC.Text)
            End If

            Fase = 50
            If Len(Trim(txt_BCC.Text)) > 4 Then
                lnewMail.BCC = (txt_BCC.Text)
            End If

            Fase = 60
            lnewMail.Subject = txt_Onderwerp.Text

            Fase = 70
            lnewMail.Body = (txt_Body.Text)

            Fase = 80
            lnewMail.BodyFormat = Microsoft.Office.Interop.Outlook.OlBodyFormat.olFormatHTML

            Fase = 90
            ' Only the first list item's attachments are added; an empty list sends the mail
            ' without attachments.
            If listMailGegevens.Count > 0 Then
                For Each strAttachment In listMailGegevens(0).listAttachments
                    lnewMail.Attachments.Add(strAttachment)
                Next
            End If

            Fase = 100
            lnewMail.Send()

            Fase = 150
            MessBody = "De e-mail is aangeboden aan uw e-mailpakket via het Outlook-protocoll " & Environment.NewLine
            MessBody = MessBody & "Afhankelijk van de instellingen van dat pakket staat de mail in het postvak UIT of is de mail verzonden."
            MessKop = "Mail"
            MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Information)

        Catch ex As Exception

            ErModule = "LogiMail - frm_Mail - MailViaOutlook"
            ' Fase is set to 90 just before the attachment loop, so a value of 90 here means
            ' adding an attachment failed. On Yes the method falls back to MailViaProces and
            ' returns; on No it continues to ErPres.
            If Fase = 90 Or Fase = 110 Then

                MessBody = "Uw e-mailpakket accepteert de bijlage niet. " & Environment.NewLine
                MessBody = MessBody & "Dat kan aan het e-mailpakket liggen maar ook aan uw anti-virusbescherming." & Environment.NewLine
                MessBody = MessBody & "Wilt u de e-mail aanbieden zonder bijlage?." & Environment.NewLine
                MessKop = "E-mail mislukt"
                If MessageBox.Show(MessBody, MessKop, MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.Yes Then
                    MailViaProces()
                    Exit Sub
                End If
            Else
                ' Any other phase shows the failing Fase value, for example 100 when Send failed,
                ' together with a Help button. It then always falls back to MailViaProces and
                ' returns without calling ErPres.
                MessBody = "Er is een fout opgetreden in fase " & Fase.ToString & Environment.NewLine
                MessBody = MessBody & "LogiSal probeert het nog op een andere manier." & Environment.NewLine
                MessBody = MessBody & "Het kan zijn dat de bijlagen niet mee komen." & Environment.NewLine
                MessKop = "E-mail mislukt"
                Dim lresult As DialogResult
                lresult = MessageBox.Show(Me, MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Information,
                           MessageBoxDefaultButton.Button1, CType(0, MessageBoxOptions),
                            "https://support.renvofen.example/kennisbank/the-server-has-rejected-authentication-data-sent-by-the-client-logisal")
                MailViaProces()
                Exit Sub
            End If
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Gmail expects the raw message in base64url: padding is trimmed and "+" and "/" become "-"
    ''' and "_". For example "?&gt;?" gives "Pz4/" and then "Pz4_", and "a" gives "YQ==" and then
    ''' "YQ". The string is turned back into bytes as UTF-8.
    ''' </summary>
    Private Shared Function StringToBase64url(ByVal data As String) As String
        Return Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(data)).TrimEnd("="c).Replace("+"c, "-"c).Replace("/"c, "_"c)
    End Function

    ''' <summary>
    ''' Sends one series item and returns True only when the send succeeds. An exact match of the
    ''' server setting with "smtp.gmail.com" selects the Gmail API route; any other value uses
    ''' MailBee SMTP.
    ''' </summary>
    Private Function CreateAndSendMail(ByVal optie As String, ByVal item As SelnoDor.objMailGegevens) As Boolean
        Dim mail As New MailBee.SmtpMail.Smtp
        Dim service As New Google.Apis.Gmail.v1.GmailService
        Try

            Fase = 0
            ErBnaam = ""

            ' This is an ordinary string comparison, so a value such as "SMTP.gmail.com" takes the
            ' SMTP route below.
            If mailInstellingen.smtpServer = "smtp.gmail.com" Then
                Try
                    Dim GM_message As Google.Apis.Gmail.v1.Data.Message
                    Dim contentString As String
                    Dim byteArray As Byte()

                    Fase = 10
                    Dim mimeMessage As MimeKit.MimeMessage
                    mimeMessage = New MimeKit.MimeMessage

                    'de voorbereiding: body en bijlagen
                    mimeMessage = SetMailGoogle(txt_Onderwerp.Text, txt_Body.Text,
                                  txt_AfzEmail.Text, txt_Aan.Text, txt_BCC.Text, txt_CC.Text, item)

                    Fase = 20
                    service = SetOAuth2GmailSettings()

                    Fase = 30
                    GM_message = New Google.Apis.Gmail.v1.Data.Message

                    Fase = 40
                    Dim MyStream = New System.IO.MemoryStream

                    ' The MIME message is serialized into memory, decoded from UTF-8 to a string
                    ' and base64url-encoded, because the Gmail API takes the whole message in the
                    ' Raw field.
                    mimeMessage.WriteTo(MyStream)
                    Fase = 50
                    byteArray = MyStream.ToArray()
                    contentString = System.Text.Encoding.UTF8.GetString(byteArray)

                    Fase = 60
                    GM_message.Raw = StringToBase64url(contentString)

                    Fase = 70
                    ' "me" is the Gmail API value for the account that the OAuth2 service is
                    ' authorized for.
                    service.Users.Messages.Send(GM_message, "me").Execute()

                    ' The attachment streams kept in lstStreams are released after the send.
                    For Each fs As IO.FileStream In lstStreams
                        fs.Dispose()
                    Next

                    Fase = 99
                    Return True
                Catch ex As Exception
                    ' The attachment streams are released on failure as well. This inner catch
                    ' shows no message and does not call ErPres, so a Gmail failure only comes
                    ' back as False with Fase at 199.
                    For Each fs As IO.FileStream In lstStreams
                        fs.Dispose()
                    Next
                    Fase = 199
                    Return False
                End Try
            End If

            Fase = 10
            mail = SetMail(txt_Onderwerp.Text, txt_Body.Text, txt_AfzEmail.Text, txt_Aan.Text, txt_BCC.Text, txt_CC.Text)

            Fase = 20
            ' Attachments are attached with cmdLine and the item; a failure in this or any other
            ' setup step before sending is handled by the outer catch.
            SetAtachments(mail, cmdLine, item)

            Fase = 30
            Dim oServer1 As New MailBee.SmtpMail.SmtpServer

            Fase = 32
            oServer1 = SetSMTPSettings()

            Fase = 34
            mail.SmtpServers.Add(oServer1)

            Fase = 40
            Try
                mail.Send()

                Fase = 50
                mail.Dispose()

                Fase = 99
                Return True
            Catch ex As Exception
                ' This must run before Err.Clear, because FoutInMailSend shows Err.Description,
                ' which VB fills from the exception just caught.
                FoutInMailSend()

                Err.Clear()

                Fase = 60
                ' The MailBee client is disposed on both the success and the failure route.
                mail.Dispose()

                Fase = 199
                Return False
            End Try
        Catch ex As Exception
            ErModule = "LogiMail - frm_Mail - CreateAndSendMail"
            ErPres()
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Warns that the SMTP send failed and shows the server's message from Err.Description, with a
    ''' Help button on the dialog.
    ''' </summary>
    Private Sub FoutInMailSend()

        Try


            ' Declared locally, so the MessBody that MailViaOutlook uses is not changed here.
            Dim MessBody As String
            Dim lresult As DialogResult

            MessBody = "Er is een fout opgetreden tijdens het versturen van de mail. "
            MessBody &= Environment.NewLine
            MessBody &= "De mail is niet verstuurd."
            MessBody &= Environment.NewLine
            MessBody &= "Hieronder wordt de melding van de server weergegeven."
            MessBody &= Environment.NewLine
            MessBody &= "Druk op de knop HELP voor tips om de problemen op te lossen. "
            MessBody &= Environment.NewLine
            MessBody &= Environment.NewLine
            MessBody &= Err.Description

            lresult = MessageBox.Show(Me, MessBody, "Fout in verzenden mail", MessageBoxButtons.OK, MessageBoxIcon.Warning,
                          MessageBoxDefaultButton.Button1, CType(0, MessageBoxOptions),
                           "https://support.renvofen.example/kennisbank/the-server-has-rejected-authentication-data-sent-by-the-client-logisal")


        Catch ex As Exception
            ErModule = "LogiMail - frm_Mail - FoutInMailSend"
            ErPres()
        End Try


    End Sub
    ''' <summary>
    ''' Sends every mail in listMailGegevens one by one while logging progress in a separate log
    ''' window. Afterwards it writes the list back for the four series options.
    ''' </summary>
    Private Function SendBulkMail(ByVal optie As String) As Boolean

        Try
            Dim pverzonden As Integer = 0
            Dim pNietVerzonden As Integer = 0
            Dim AlVerstuurde As Boolean = False
            Fase = 0
            ErBnaam = ""
            Dim frm As New frm_MailLog
            frm.Show()
            Cursor = Cursors.WaitCursor
            frm.txt_Log.Text = "Mailproces is gestart: " & Date.Now.ToString & Environment.NewLine
            ' Print and close stay disabled until the loop ends, so the log window cannot be
            ' closed while mails are still being sent.
            frm.cmd_Print.Enabled = False
            frm.cmd_Einde.Enabled = False
            frm.Refresh()
            Dim wachttijdInSeconden As Integer = 0
            ' The pause is given in seconds; a value of 3 adds a 3 000 ms sleep after each item.
            If Not lgs_PauzeTussenMails.IsEmpty Then
                wachttijdInSeconden = lgs_PauzeTussenMails.GetalAsInteger
            End If
            ' The resend question is only asked when at least one item is already marked as sent.
            ' Yes sends the whole list again; No, or no sent items, sends only the unsent ones.
            Dim index = listMailGegevens.FindIndex(Function(a As SelnoDor.objMailGegevens) a.MailVerzonden = True)
            If index >= 0 Then
                Dim vraag As String = "U heeft al één of meerdere mails verstuurd. Wilt u deze opnieuw versturen"
                If MessageBox.Show(vraag, applicationTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.Yes Then
                    AlVerstuurde = True
                End If
            End If

            For Each item In listMailGegevens
                If AlVerstuurde Then
                    ' Uses the same exact "smtp.gmail.com" test as CreateAndSendMail to choose the
                    ' Google or the SMTP series sender.
                    If mailInstellingen.smtpServer = "smtp.gmail.com" Then
                        VerzendEenMailVanSerieGoogle(item, frm, optie, pverzonden, pNietVerzonden)
                    Else
                        VerzendEenMailVanSerie(item, frm, optie, pverzonden, pNietVerzonden)
                    End If

                Else
                    If Not item.MailVerzonden Then
                        If mailInstellingen.smtpServer = "smtp.gmail.com" Then
                            VerzendEenMailVanSerieGoogle(item, frm, optie, pverzonden, pNietVerzonden)
                        Else
                            VerzendEenMailVanSerie(item, frm, optie, pverzonden, pNietVerzonden)
                        End If

                    End If
                End If
                ' This sleep runs after every item, including skipped ones and the last one, and
                ' it runs on the UI thread. With 10 items and 3 seconds, about 30 seconds are
                ' added and the form does not respond during the pauses.
                If wachttijdInSeconden > 0 Then Threading.Thread.Sleep(wachttijdInSeconden * 1000)
            Next

            ' The totals shown are whatever pverzonden and pNietVerzonden hold after the loop; the
            ' not-sent line only appears when that count is nonzero.
            frm.txt_Log.Text &= Environment.NewLine & "Mailproces is klaar: " & Date.Now.ToString & Environment.NewLine & Environment.NewLine &
                "Totaal mails verstuurd: " & pverzonden
            If pNietVerzonden <> 0 Then
                frm.txt_Log.Text &= Environment.NewLine & "Totaal mails niet verstuurd: " & pNietVerzonden
            End If
            ' Moving the caret to the end and scrolling brings the final totals into view.
            frm.txt_Log.Select(frm.txt_Log.TextLength, 0)
            frm.txt_Log.ScrollToCaret()
            frm.cmd_Print.Enabled = True
            frm.cmd_Einde.Enabled = True
            Cursor = Cursors.Default
            frm.Refresh()
            Dim objCrea As New SelnoDor.objMailGegevens
            ' Only these four option strings write the list back; any other option writes nothing.
            ' True is returned even if some mails failed.
            Select Case optie
                Case "SERIELA"
                    objCrea.WriteFile(listMailGegevens, SelnoDor.objMailGegevens.eOptie.Labels, gebruiker.loginNaam)
                Case "SERIEPRINTENSLIPS"
                    objCrea.WriteFile(listMailGegevens, SelnoDor.objMailGegevens.eOptie.Slips, gebruiker.loginNaam)
                Case "SERIEPRINTENKOSTPRIJS"
                    objCrea.WriteFile(listMailGegevens, SelnoDor.objMailGegevens.eOptie.Kostprijs, gebruiker.loginNaam)
                Case "SERIEJO"
                    objCrea.WriteFile(listMailGegevens, SelnoDor.objMailGegevens.eOptie.JO, gebruiker.loginNaam)
            End Select

            Return True
        Catch ex As Exception
            ErModule = "LogiMail - frm_Mail - SendBulkMail"
            ErPres()
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Loads the stored general mail data and fills the list view and the To, subject and body
    ''' fields from the first item.
    ''' </summary>
    Private Sub SetMailGegevens(ByVal frm As frm_Mail)
        Dim vr As Integer = 1
        Try
            Fase = 0
            ErBnaam = ""

            Dim objLeesV5 As New SelnoDor.objMailGegevens

            ' The fields below read listMailGegevens(0), so the read must leave at least one item;
            ' otherwise the index raises an exception and the catch reports it.
            If objLeesV5.ReadFile(listMailGegevens, SelnoDor.objMailGegevens.eOptie.Overig, gebruiker.loginNaam) Then

                'Hier gaan we:
                '1 gegevens in het listview zetten
                'Email Onderwerp Berichttekst, bijlage =
                'afzenderemailadres e-mailnaambijlage

                'Gepaste omschrijving geven
                FillListView(frm, "Overig")

                Fase = 75
                frm.txt_Aan.Text = listMailGegevens(0).Email
                frm.txt_Onderwerp.Text = listMailGegevens(0).Onderwerp

                Fase = 81
                ' The body always begins with a fixed greeting and a blank line before the stored
                ' text.
                frm.txt_Body.Text = "Geachte heer/mevrouw," & Environment.NewLine & Environment.NewLine & listMailGegevens(0).BodyTekst
            End If

        Catch ex As Exception
            ErModule = "LogiMail - frm_Mail - SetMailGegevens"
            ErPres()
        End Try

    End Sub

    ''' <summary>
    ''' Sets the form title for its two uses. When opened from the main menu it only shows settings
    ''' help and loads no mail data; otherwise it also loads the general mail data.
    ''' </summary>
    Private Sub SetOverigeInstellingen(ByVal frm As frm_Mail)
        Try
            Fase = 0
            ErBnaam = ""
            If KomtVanHoofdmenu Then
                frm.lbl_FormTitle.Text = "E-mail Instellingen: " & "    Klik op HELP (rechts) voor uitleg." & Environment.NewLine &
                "In dit scherm kunt u geen mail versturen. Alleen afzenders/smtp instellen.  " & Environment.NewLine &
                "U kunt links 20 afzenders/smtp-adressen aanmaken. Klik op Nieuw.  " & Environment.NewLine &
                "U beschikt over meerdere standaard sjablonen voor gebruikelijke smtp-servers."
            Else
                frm.lbl_FormTitle.Text = "E-mail versturen met LogiSal: " & "    Klik op HELP (rechts) voor uitleg." & Environment.NewLine &
                "U kunt links 20 afzenders/smtp-adressen aanmaken. Klik op Nieuw.  " & Environment.NewLine &
                "U beschikt over meerdere standaard sjablonen voor gebruikelijke smtp-servers." & Environment.NewLine &
                "Kies met de <> toetsen de gewenste (smtp-)afzender en klik op Verstuur via SMTP."
                SetMailGegevens(frm)
            End If

        Catch ex As Exception
            ErModule = "LogiMail - frm_Mail - SetOverigeInstellingen"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Prepares the form for the cost-price series: it hides the local mail button and, once the
    ''' cost-price data is read, sets fixed recipient, subject and body texts.
    ''' </summary>
    Private Sub SetSeriePrintenKostPrijsInstellingen(ByVal frm As frm_Mail)
        Try

            Fase = 0
            ErBnaam = ""

            'Geen mailen aanbieden
            frm.cmd_MailLokaal.Visible = False

            frm.lbl_FormTitle.Text = "Er staat een bestand Emailen kostprijsgegevens klaar." & Environment.NewLine &
                                    "Het onderwerp wordt door LogiSal bepaald." & Environment.NewLine &
                                    "Pas de tekst eventueel aan." & Environment.NewLine & Environment.NewLine &
                                    "Gmail: Server=smtp.gmail.com. Authenticatie aan. Vul uw Gmail email en ww in. Poort=465. TLS uit."
            ' This default subject stays in place when the read fails; a successful read replaces
            ' it with a subject that includes the book year.
            frm.txt_Onderwerp.Text = "Kostprijsspecificaties"

            Dim objLeesV5 As New SelnoDor.objMailGegevens

            If objLeesV5.ReadFile(listMailGegevens, SelnoDor.objMailGegevens.eOptie.Kostprijs, gebruiker.loginNaam) Then

                FillListView(frm, "SeriePrintenSlips")

                frm.cmd_Toevoegen.Visible = False
                frm.cmd_Verwijder.Visible = False
                frm.cmd_VerwijderAll.Visible = False
                frm.cmd_VerwijderAll.Visible = False

                ' The To field gets descriptive text instead of an address, and CC is hidden
                ' together with its label.
                frm.txt_CC.Visible = False
                frm.lbl_CC.Visible = False
                frm.txt_Aan.Text = "Lijst van werknemers"
                frm.txt_Onderwerp.Text = "Kostprijsspecificaties" & " " & instellingen.boekJaar

                frm.txt_Onderwerp.Enabled = True

                With frm.lsv_Bijlages
                    ' The attachment list is made 40 pixels taller each time this runs.
                    .Height += 40
                End With

                Fase = 245
                frm.txt_Body.Text = "Geachte heer/mevrouw," & Environment.NewLine & Environment.NewLine &
                    "Bijgaand sturen wij u uw kostprijsspecificatie."

            End If

        Catch ex As Exception
            ErModule = "LogiMail - frm_Mail - SetSeriePrintenKostPrijsInstellingen"
            ErPres()
        End Try
    End Sub
End Class
