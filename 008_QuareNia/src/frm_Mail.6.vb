' Event handlers of the mail form keep the body text, the saved senders and the SMTP settings in
' step with the controls, and finally send the mail. Sender data lives in the shared
' two-dimensional Afzenders array, with slots 1 to AfzLaatste, and lblAfzNr holds the slot on
' screen. The navigation, new and send handlers first write that slot back with SchrijfAfzenders
' and then load another one with VulAfzender. Body templates are loaded per button and tracked
' with TekstGewijzigd and KnopNr, so that edits are saved when the body loses focus. The server
' text switches the form between a password layout and a Google sign-in layout, and the sender
' address is matched against stored Google credential files.
Imports System.IO
Imports SelnoDor
Imports Google.Apis

Partial Public Class frm_Mail
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs when focus leaves the body. The hover flag is read first. If the pointer is over the
    ''' send button at that moment, the body is saved (when changed and a numbered template is
    ''' active) and the send is started from here.
    ''' </summary>
    Private Sub txt_Body_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_Body.LostFocus
        Try
            Dim diMoetSmtpZijn As Boolean = BovenSend
            ' KnopNr 0 marks the free text set by btn_T0_Click, so only text from a numbered
            ' template button is written back by OpslaanMailTekstGewijzigd.
            If TekstGewijzigd = True And KnopNr <> 0 Then
                OpslaanMailTekstGewijzigd()
            End If
            'Verstuur direct als je op de knop Send klikt en de cursor in de Bodytext staat
            If diMoetSmtpZijn Then
                cmd_SmtpSend_Click(sender, e)
            End If
        Catch ex As Exception
            GeneralFunctions.ErModule = "LogiMail - frm_Mail - Body_Lostfocus"
            GeneralFunctions.ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Any change to the body marks it as changed, including a change made from code.
    ''' </summary>
    Private Sub txt_Body_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_Body.TextChanged
        Try
            TekstGewijzigd = True
        Catch ex As Exception
            GeneralFunctions.ErModule = "LogiMail - frm_Mail - txt_Body_TextChanged"
            GeneralFunctions.ErPres()
        End Try
    End Sub


    ''' <summary>
    ''' Loads template 2 via LeesMailTekst and remembers it as the active template for the
    ''' lost-focus save.
    ''' </summary>
    Private Sub btn_T2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_T2.Click
        Try
            LeesMailTekst(2)
            ' Cleared after loading, so only edits made from here on make txt_Body_LostFocus save
            ' the text back to this template.
            TekstGewijzigd = False
            KnopNr = 2
        Catch ex As Exception
            GeneralFunctions.ErModule = "LogiMail - frm_Mail - btn_T2_Click"
            GeneralFunctions.ErPres()
        End Try
    End Sub


    ''' <summary>
    ''' Same pattern as btn_T2_Click, for template 3.
    ''' </summary>
    Private Sub btn_T3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_T3.Click
        Try
            LeesMailTekst(3)
            TekstGewijzigd = False
            KnopNr = 3
        Catch ex As Exception
            GeneralFunctions.ErModule = "LogiMail - frm_Mail - btn_T3_Click"
            GeneralFunctions.ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as btn_T2_Click, for template 4.
    ''' </summary>
    Private Sub btn_T4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_T4.Click
        Try
            LeesMailTekst(4)
            TekstGewijzigd = False
            KnopNr = 4
        Catch ex As Exception
            GeneralFunctions.ErModule = "LogiMail - frm_Mail - btn_T4_Click"
            GeneralFunctions.ErPres()
        End Try
    End Sub


    ''' <summary>
    ''' Same pattern as btn_T2_Click, for template 5.
    ''' </summary>
    Private Sub btn_T5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_T5.Click
        Try
            LeesMailTekst(5)
            TekstGewijzigd = False
            KnopNr = 5
        Catch ex As Exception
            GeneralFunctions.ErModule = "LogiMail - frm_Mail - btn_T5_Click"
            GeneralFunctions.ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Builds a free body from a fixed greeting, an empty line and the BodyTekst of the first
    ''' listMailGegevens entry. An empty list raises an exception that ends in ErPres. KnopNr 0
    ''' keeps txt_Body_LostFocus from saving this text as a template.
    ''' </summary>
    Private Sub btn_T0_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_T0.Click
        Try
            txt_Body.Text = "Geachte heer/mevrouw," + Environment.NewLine + Environment.NewLine + listMailGegevens.Item(0).BodyTekst
            KnopNr = 0
        Catch ex As Exception
            GeneralFunctions.ErModule = "LogiMail - frm_Mail - btn_T0_Click"
            GeneralFunctions.ErPres()
        End Try
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs)
        Try
            ' The overload with a help path makes the message box show a Help button that opens
            ' that path.
            Dim r As DialogResult = MessageBox.Show(Me,
                                                    "Message with Help file.", "Help Caption",
                                                    MessageBoxButtons.OK, MessageBoxIcon.Question,
                                                    MessageBoxDefaultButton.Button1, 0, "https://support.example/kennisbank/fout-in-fase-2-logisal")
        Catch ex As Exception
            GeneralFunctions.ErModule = "LogiMail - frm_Mail - btn_T0_Click"
            GeneralFunctions.ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Together with MouseLeave, this keeps BovenSend true only while the pointer is over the send
    ''' button. txt_Body_LostFocus uses the flag to tell a click on Send apart from any other focus
    ''' change.
    ''' </summary>
    Private Sub cmd_SmtpSend_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmd_SmtpSend.MouseHover
        BovenSend = True
    End Sub

    Private Sub cmd_SmtpSend_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmd_SmtpSend.MouseLeave
        BovenSend = False
    End Sub

    Private Sub GPoort_Leave(sender As Object, e As EventArgs) Handles GPoort.Leave
        Try
            GeneralFunctions.Fase = 0
            GeneralFunctions.ErBnaam = ""
            ' Val reads the leading number of the text, so "465 " counts as 465. An empty or
            ' non-numeric port gives 0 and leaves the checkbox unchanged; only 25 and 465 change
            ' it.
            If Val(GPoort.Text) = 25 Then
                chk_SSLUseStart.Checked = True
            ElseIf Val(GPoort.Text) = 465 Then
                chk_SSLUseStart.Checked = False
            End If
        Catch ex As Exception
            GeneralFunctions.ErModule = "LogiMail - frm_Mail - GPoort_Leave"
            GeneralFunctions.ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Writes slot AfzLaatste, not the slot shown in lblAfzNr, then disables the button.
    ''' </summary>
    Private Sub btnAfzOpslaan_Click(sender As Object, e As EventArgs) Handles btnAfzOpslaan.Click
        Try
            SchrijfAfzenders(AfzLaatste)
            btnAfzOpslaan.Enabled = False
        Catch ex As Exception
            GeneralFunctions.ErModule = "LogiMail - frm_Mail - btnAfzOpslaan_Click"
            GeneralFunctions.ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Bound to grp_Twee.Leave: whenever focus leaves that group, the sender data is written to
    ''' file.
    ''' </summary>
    Private Sub grp_Instellingen_Leave(sender As Object, e As EventArgs) Handles grp_Twee.Leave
        Try
            SchrijfAfzNaarBestand()
        Catch ex As Exception
            GeneralFunctions.ErModule = "LogiMail - frm_Mail -  grp_Instellingen_Leave"
            GeneralFunctions.ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Hands the address to the shell so the default browser opens it. Any failure only shows a
    ''' short message.
    ''' </summary>
    Private Sub btnHelp_Click(sender As Object, e As EventArgs) Handles btnHelp.Click
        Try
            System.Diagnostics.Process.Start(
                "https://support.example/kennisbank/e-mail-instellingen-logisal")
        Catch ex As Exception
            MessageBox.Show("Start internet niet gelukt")
        End Try
    End Sub


    ''' <summary>
    ''' Saves the slot on screen, then either keeps the current slot if it is empty, reuses the
    ''' first empty slot, or appends a new one. In each case the server list is opened so the user
    ''' picks a mail server for that slot.
    ''' </summary>
    Private Sub btnAfzNieuw_Click_1(sender As Object, e As EventArgs) Handles btnAfzNieuw.Click
        Try
            ' The Fase values written along the way record how far the handler got.
            GeneralFunctions.Fase = 50
            Dim i As Integer = GeneralFunctions.ConvertToInt32(lblAfzNr.Text)
            ' Slot 0 is not a sender, so nothing is written back for it.
            If i <> 0 Then
                SchrijfAfzenders(i)
            End If
            GeneralFunctions.Fase = 100
            ' At most 20 senders. The limit is checked before empty slots are searched.
            If AfzLaatste >= 20 Then
                MessageBox.Show("U kunt niet meer dan 20 afzenders bewaren. ")
                Exit Sub
            End If
            GeneralFunctions.Fase = 200
            'Als de huidige afzender leeg is dan is er geen actie nodig en springen we eruit
            If (txt_Naam.Text = "LEEG" Or txt_Naam.Text.Trim = "" And
                txt_MailServer.Text.Trim = "") And
                i <> 0 Then
                'de volgende lines toegevoegd omdat naast een nieuw btnAfzender ook deze functie wordt aangeroepen
                'bij de opstart. Dan ging de lijst van de mailservers niet op duidelijke wijze open
                LstServers.Height = 147
                ' VB's And binds tighter than Or. The current slot therefore counts as empty when
                ' its name is LEEG, or when both name and server are blank. It is then kept as it
                ' is, and only the server list is opened with its first entry preselected.
                LstServers.SelectedIndex = 0
                LstServers.BringToFront()
                LstServers.Visible = True
                Try
                    ' Focus is wrapped so that a failure to focus does not end the handler.
                    LstServers.Focus()
                Catch ex As Exception
                End Try
                GoTo Afronden
            End If
            GeneralFunctions.Fase = 300
            Dim tr As Boolean = False
            Dim t As Integer = 0
            ' Finds the first empty slot among 1 to AfzLaatste, using the same test on columns 1
            ' and 2 that btnAfzKill_Click_1 satisfies. Example: with AfzLaatste 4 and LEEG in slot
            ' 3, the loop stops at t = 3 and lblAfzNr shows 3.
            For t = 1 To AfzLaatste
                If Afzenders(t, 1) = "LEEG" Or Afzenders(t, 1) = "" And
                    Afzenders(t, 2) = "" Then
                    'Niet alle velden gevuld, de eerstfree afzender gebruiken
                    VulAfzender(t) 'Dit lijkt me wat ongewenst. Waarom een volledige vullen?
                    'Reden van vullen is dat er zo lege velden worden gevüld (zoals handtekening)
                    'en er een postback was voor waarden die al zichtbaar zijn (zoals email-instellingen
                    lblAfzNr.Text = t.ToString
                    tr = True
                    Exit For
                End If
            Next t
            'Nadat er een lege afzender is gevonden wordt deze hier nu gebruikt
            GeneralFunctions.Fase = 400
            ' tr is only set inside the loop, where Exit For leaves t at the slot that was found.
            If tr Then
                If t > AfzLaatste Then
                    AfzLaatste = t
                End If
                VulAfzender(t)
                LstServers.Height = 147
                LstServers.SelectedIndex = 0
                LstServers.BringToFront()
                LstServers.Visible = True
                Try
                    LstServers.Focus()
                Catch ex As Exception
                End Try
                GoTo Afronden
            End If
            'Nu is er geen vrije afzender gevonden. Dus een nieuwe maken.
            'Afzenders starten bij 1. Niks gevonden dus nu een nieuwe
            AfzLaatste = AfzLaatste + 1
            ' No empty slot was found, so the new slot is the old count plus one. Example: 3 used
            ' slots give slot 4, shown in lblAfzNr and loaded by VulAfzender.
            lblAfzNr.Text = AfzLaatste.ToString
            VulAfzender(AfzLaatste)

            LstServers.Height = 147
            LstServers.SelectedIndex = 0
            LstServers.BringToFront()
            LstServers.Visible = True
            Try
                LstServers.Focus()
            Catch ex As Exception
            End Try
' Every path that opens the server list jumps here, and what follows only sets Fase.
Afronden:
            GeneralFunctions.Fase = 500

            GeneralFunctions.Fase = 599
        Catch ex As Exception
            GeneralFunctions.ErModule = "LogiMail - frm_Mail - btnAfzNieuw_Click"
            GeneralFunctions.ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Clears the slot shown in lblAfzNr. LEEG in columns 1 and 2 makes btnAfzNieuw_Click_1 treat
    ''' the slot as free, and the other columns get fixed empty or default values. The slot is then
    ''' shown and written back. AfzLaatste is not lowered, so the slot keeps its place in
    ''' navigation.
    ''' </summary>
    Private Sub btnAfzKill_Click_1(sender As Object, e As EventArgs) Handles btnAfzKill.Click
        Try
            Dim i As Integer = GeneralFunctions.ConvertToInt32(lblAfzNr.Text)
            Afzenders(i, 1) = "LEEG"
            Afzenders(i, 2) = "LEEG"
            Afzenders(i, 7) = "1"
            Afzenders(i, 3) = ""
            Afzenders(i, 4) = ""
            Afzenders(i, 5) = ""
            Afzenders(i, 6) = ""
            Afzenders(i, 10) = ""
            Afzenders(i, 11) = ""
            Afzenders(i, 8) = ""
            Afzenders(i, 9) = "0"
            'Laat de diretiory open na klik op de knoppen...
            Afzenders(i, 12) = "1"
            VulAfzender(i)
            GeneralFunctions.Fase = 100
            SchrijfAfzenders(i)
        Catch ex As Exception
            GeneralFunctions.ErModule = "LogiMail - frm_Mail - btnAfzKill_Click"
            GeneralFunctions.ErPres()
        End Try
    End Sub


    ''' <summary>
    ''' Writes the current slot to the array and the file, then shows the next slot, wrapping from
    ''' AfzLaatste back to 1. Example: with 3 senders, slot 3 goes to slot 1.
    ''' </summary>
    Private Sub btnAfzVolg_Click_1(sender As Object, e As EventArgs) Handles btnAfzVolg.Click
        Try
            Dim j As Integer = GeneralFunctions.ConvertToInt32(lblAfzNr.Text)
            SchrijfAfzenders(j)
            SchrijfAfzNaarBestand()
            Dim i As Integer = GeneralFunctions.ConvertToInt32(lblAfzNr.Text)
            i = i + 1
            If Afzenders(i, 1).Trim() = "" Then
            End If
            If i > AfzLaatste Then
                i = 1
            End If
            VulAfzender(i)
        Catch ex As Exception
            GeneralFunctions.ErModule = "LogiMail - frm_Mail - btnAfzVolg_Click"
            GeneralFunctions.ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Mirror of btnAfzVolg_Click_1: it moves to the previous slot and wraps from 1 to AfzLaatste.
    ''' Example: slot 1 with 3 senders goes to slot 3.
    ''' </summary>
    Private Sub btnAfzVorig_Click_1(sender As Object, e As EventArgs) Handles btnAfzVorig.Click
        Try
            Dim j = GeneralFunctions.ConvertToInt32(lblAfzNr.Text)
            SchrijfAfzenders(j)
            SchrijfAfzNaarBestand()
            Dim i As Integer = GeneralFunctions.ConvertToInt32(lblAfzNr.Text)
            i = i - 1
            If Afzenders(i, 1).Trim() = "" Then
            End If
            If i < 1 Then
                i = AfzLaatste
            End If
            VulAfzender(i)
        Catch ex As Exception
            GeneralFunctions.ErModule = "LogiMail - frm_Mail - btnAfzVorig_Click"
            GeneralFunctions.ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Picking an entry hides the list and copies that server's settings into the slot on screen.
    ''' SelectedIndex is 0-based while Meelservers rows start at 1, so the third entry (index 2)
    ''' reads row 3.
    ''' </summary>
    Private Sub LstServers_Click(sender As Object, e As EventArgs) Handles LstServers.Click
        Try
            GeneralFunctions.Fase = 1
            LstServers.Visible = False
            Dim j As Integer = GeneralFunctions.ConvertToInt32(lblAfzNr.Text)
            GeneralFunctions.Fase = 3
            Dim i As Integer = LstServers.SelectedIndex + 1
            ' Only rows from 2 up are copied. The first entry (i = 1) and no selection (i = 0)
            ' just close the list and leave the slot unchanged.
            If i > 1 Then
                GeneralFunctions.Fase = 5
                ' Meelservers columns 1 to 5 go to Afzenders columns 1, 2, 7, 8 and 9, and
                ' VulAfzender then shows the whole slot.
                Afzenders(j, 1) = Meelservers(i, 1) : Afzenders(j, 2) = Meelservers(i, 2)
                Afzenders(j, 7) = Meelservers(i, 3) : Afzenders(j, 8) = Meelservers(i, 4) : Afzenders(j, 9) = Meelservers(i, 5)
                VulAfzender(j) 'Omdat uitgekozen mailserver vol moet staan.
                'Niet alleen de naam en adres van server
                GeneralFunctions.Fase = 7
                ' Every server chosen from the list resets the pause field to 1.
                lgs_PauzeTussenMails.Text = "1"
            End If
            GeneralFunctions.Fase = 8
            Me.Refresh()
        Catch ex As Exception
            GeneralFunctions.ErModule = "LogiMail - frm_Mail - LstServers_Click"
            GeneralFunctions.ErPres()
        End Try
    End Sub


    ''' <summary>
    ''' User name and password can only be edited while authentication is checked.
    ''' </summary>
    Private Sub chk_Authenticatie_CheckedChanged_1(sender As Object, e As EventArgs) Handles chk_Authenticatie.CheckedChanged
        Try
            GeneralFunctions.Fase = 0
            GeneralFunctions.ErBnaam = ""
            If chk_Authenticatie.Checked = True Then
                txt_UserName.Enabled = True
                txt_Password.Enabled = True
            Else
                txt_UserName.Enabled = False
                txt_Password.Enabled = False
            End If
        Catch ex As Exception
            GeneralFunctions.ErModule = "LogiMail - frm_Mail - chk_Authenticatie_CheckedChanged"
            GeneralFunctions.ErPres()
        End Try
    End Sub

    Private Sub chk_SSLUseStart_CheckedChanged(sender As Object, e As EventArgs) Handles chk_SSLUseStart.CheckedChanged

    End Sub

    ''' <summary>
    ''' When CheckEmail rejects the address, a warning is shown and focus is put back, so the user
    ''' stays in the field until it passes. All exceptions here are swallowed.
    ''' </summary>
    Private Sub txt_AfzEmail_Leave(sender As Object, e As EventArgs) Handles txt_AfzEmail.Leave

        Try
            If GeneralFunctions.CheckEmail(txt_AfzEmail.Text, False) = False Then
                MessageBox.Show("Dit emailadres is niet geldig", "E-mailadres", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Try
                    txt_AfzEmail.Focus()
                Catch ex As Exception
                End Try
            End If
        Catch ex As Exception
        End Try

    End Sub

    Private Sub LstServers_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LstServers.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Opens the server list the same way btnAfzNieuw_Click_1 does, with the first entry selected.
    ''' </summary>
    Private Sub btnShowList_Click(sender As Object, e As EventArgs) Handles btnShowList.Click
        Try
            LstServers.Height = 147
            LstServers.SelectedIndex = 0
            LstServers.BringToFront()
            LstServers.Visible = True
            Try
                LstServers.Focus()
            Catch ex As Exception
            End Try
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnBccUitleg_Click(sender As Object, e As EventArgs) Handles btnBccUitleg.Click
        Try
            Dim meldtekst As String = "Als u hier een BCC-adres invult, dan wordt deze bij elke e-mail die u verstuurt verzonden naar het gevulde BCC e-mail adres. Ongeacht de werkgever. Dit wordt vooral gebruikt wanneer uw verzonden e-mails niet bij de verzonden items komen van uw e-mailadres."
            MessageBox.Show(meldtekst, "BCC-gebruik", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' A password containing a comma is refused: the user is told, the field is cleared and focus
    ''' returns to it. Any other text is left alone.
    ''' </summary>
    Private Sub txt_Password_Leave(sender As Object, e As EventArgs) Handles txt_Password.Leave
        Try

            Dim ErInString As Boolean = False
            Dim punt As Integer = InStr(txt_Password.Text, ",")
            If punt > 0 Then
                Dim meldtekst As String = "U mag geen komma gebruiken in een wachtwoord"
                MessageBox.Show(meldtekst, "Wachtwoord", MessageBoxButtons.OK, MessageBoxIcon.Information)
                ErInString = True
            End If
            If ErInString Then
                txt_Password.Text = ""
                txt_Password.Focus()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub txt_Password_TextChanged(sender As Object, e As EventArgs) Handles txt_Password.TextChanged

    End Sub

    ''' <summary>
    ''' Shared by the SMTP button and the Google sign-in button.
    ''' </summary>
    Private Sub cmd_SmtpSend_Click(sender As Object, e As EventArgs) Handles cmd_SmtpSend.Click, GoogleSignButton.Click
        Dim verzonden As Boolean = False
        Try
            GeneralFunctions.Fase = 0
            GeneralFunctions.ErBnaam = ""
            ' The slot on screen is written to the array and then to file before any check, so the
            ' typed settings are kept whether the send goes ahead or not.
            Dim i As Integer = GeneralFunctions.ConvertToInt32(lblAfzNr.Text)
            SchrijfAfzenders(i)
            ZetSchermOmNaarComponent()
            SchrijfAfzNaarBestand()
            ' A blank server only produces a hint; the handler still goes on to CheckSmtpSettings.
            If mailInstellingen.smtpServer.Trim = "" Then
                MessageBox.Show("De mailserver is leeg. Maak eerst een mailserver/afzender aan via de knop Nieuw.", GeneralFunctions.applicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            GeneralFunctions.Fase = 429

            GeneralFunctions.Fase = 456
            Me.Cursor = Cursors.WaitCursor
            GeneralFunctions.Fase = 1

            cmd_SmtpSend.Text = "Moment a.u.b."
            ' The button is disabled and relabelled while sending, and both the normal path and
            ' the exception path restore it.
            cmd_SmtpSend.Enabled = False
            If CheckSmtpSettings() Then
                ' cmdLine chooses the mode. The four series commands send bulk mail and set
                ' LaIsVerstuurd whatever SendBulkMail returns. Any other value sends one mail
                ' built from the first listMailGegevens entry.
                Select Case cmdLine
                    Case "SERIELA", "SERIEJO", "SERIEPRINTENSLIPS", "SERIEPRINTENKOSTPRIJS"
                        verzonden = SendBulkMail(cmdLine)
                        Modbas.LaIsVerstuurd = True
                    Case Else
                        verzonden = CreateAndSendMail(cmdLine, listMailGegevens.Item(0))
                        If verzonden Then
                            ' After a successful send, used files are removed. When a file was
                            ' added, this happens only if Modbas.Delbests is set.
                            If BestandToegevoegd Then
                                If Modbas.Delbests Then
                                    VerwijderGebruikteBestanden(cmdLine)
                                End If
                            Else
                                VerwijderGebruikteBestanden(cmdLine)
                            End If
                            Dim s As System.Windows.Forms.DialogResult = MessageBox.Show("E-mail(s) is/zijn verstuurd.", "LogiMail", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)

                            ' The form closes only after a successful single mail. After a failure
                            ' or after bulk mail it stays open.
                            Me.Close()
                        End If
                End Select
            End If
            ' Restores the button and cursor whether or not the send succeeded.
            cmd_SmtpSend.Text = "Verstuur via &SMTP"
            cmd_SmtpSend.Enabled = True
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            GeneralFunctions.ErModule = "LogiMail - frm_Mail - cmd_SmtpSend_Click"
            GeneralFunctions.ErPres()
            Me.Cursor = Cursors.Default
            cmd_SmtpSend.Text = "Verstuur via &SMTP"
            cmd_SmtpSend.Enabled = True
        End Try
    End Sub


    ''' <summary>
    ''' Visibility is first reset to the password layout, then switched when the server text exactly
    ''' equals the Gmail SMTP host: sign-in button and label shown, send button and password hidden.
    ''' The compare is case-sensitive and untrimmed, so a capitalised or padded host keeps the
    ''' password layout.
    ''' </summary>
    Private Sub txt_MailServer_TextChanged(sender As Object, e As EventArgs) Handles txt_MailServer.TextChanged
        'set visibility
        GoogleSignButton.Visible = False
        cmd_SmtpSend.Visible = True
        txt_Password.Visible = True
        lbl_Password.Visible = True

        GoogleLabel.Visible = False
        'If the mailserverTextbox equals smtp.gmail.com change visibility
        If txt_MailServer.Text = "smtp.gmail.com" Then
            GoogleSignButton.Visible = True
            cmd_SmtpSend.Visible = False
            txt_Password.Visible = False
            lbl_Password.Visible = False
            GoogleLabel.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Sets the label to "Verstuur met:" when a stored Google credential file matches the sender
    ''' address, and to "Inloggen met:" otherwise.
    ''' </summary>
    Private Sub txt_AfzEmail_TextChanged(sender As Object, e As EventArgs) Handles txt_AfzEmail.TextChanged
        'check if the emailtextbox matches the key of a stored credential
        Dim datastore As Util.Store.FileDataStore = New Util.Store.FileDataStore(Auth.OAuth2.GoogleWebAuthorizationBroker.Folder, False)
        Dim di As DirectoryInfo = New DirectoryInfo(datastore.FolderPath)
        GoogleLabel.Text = "Inloggen met:"

        If di.EnumerateFiles().Any Then
            Dim allFiles As IEnumerable(Of FileInfo) = di.EnumerateFiles()
            For Each myFile As FileInfo In allFiles
                Dim datastoreKey As String = myFile.Name
                Dim hyph As String = "-"
                ' InStr is 1-based and gives 0 when there is no hyphen, while Substring is
                ' 0-based, so Substring(startIndex) starts just after the first hyphen. Example:
                ' file "k-abc" gives 2 and then "abc". A name with no hyphen is compared whole.
                Dim startIndex As Integer = InStr(datastoreKey, hyph)
                Dim result As String = datastoreKey.Substring(startIndex + hyph.Length - 1)
                ' The comparison is exact and case-sensitive. One matching file is enough to
                ' switch the label.
                If result = txt_AfzEmail.Text Then
                    GoogleLabel.Text = "Verstuur met:"
                End If
            Next
        End If

    End Sub
End Class
