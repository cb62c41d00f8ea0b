' Drives a mail form that edits SMTP sender profiles and attachment lists and copies the chosen
' profile into the shared mailInstellingen settings. On load, Starter fills the server list and
' the sender table Afzenders from files once, and the command line picks the screen layout.
' VulAfzender and SchrijfAfzenders copy one Afzenders row to the controls and back, and
' SchrijfAfzNaarBestand writes all rows up to AfzLaatste to MailAfzs.kop in the comma format that
' Starter reads. The attachment ListView and listMailGegevens(0).listAttachments are kept at
' matching positions, so every add or remove changes both.
#Region "Imports"

Imports System.ComponentModel
Imports System.IO

Imports MailBee
Imports MailBee.Global
Imports MailBee.ImapMail
Imports MailBee.SmtpMail
Imports MailBee.TelnetSsl
Imports MailBee.Pop3Mail

Imports LogiSal.GeneralFunctions
Imports LogiSalDataClasses

#End Region

Partial Public Class frm_Mail
    Inherits System.Windows.Forms.Form

#Region "Declaraties"

#End Region

#Region "Door mij geschreven"

    Private Sub frm_Mail_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try

            'Unlocking component
            MailBee.Global.LicenseKey = "YOUR-MAILBEE-LICENSE-KEY"
            ' Fase and ErBnaam are reset here, and later steps overwrite them with a step number
            ' and the file being read, before any error reaches the Catch handler and ErPres.
            Fase = 0
            ErBnaam = ""
            ' StarterAlGedaan makes the file loading in StartAltijd and Starter run only once,
            ' even if the form is loaded again.
            If StarterAlGedaan = False Then
                StartAltijd()
                Starter()            ' De Starter is gescheiden vanwege de tijd die het kost bij de Serieverz.
                StarterAlGedaan = True
            End If

            lbl_Commands.Text = gebruiker.loginNaam
            ' GetCommandLineArgs puts the executable path at args(0). In multi-user mode the mode
            ' word is the third argument; otherwise it is the second. For example, "LogiMail.exe
            ' SERIELA" gives two args and cmdLine "SERIELA".
            Dim args() As String = System.Environment.GetCommandLineArgs()
            Dim msg As String = ""

            If instellingen.multiUser = "199959" Then
                If args.GetLength(0) = 3 Then
                    cmdLine = args(2).ToUpper
                End If
            Else
                If args.GetLength(0) = 2 Then
                    cmdLine = args(1).ToUpper
                End If
            End If               'Als een parameter is meegegeven bij het programmastart dan werkt dit als Einde

            msg = ""
            ' Each Try catches the out-of-range error when fewer arguments were given, so the
            ' label shows only the arguments that are present. It also replaces the login name set
            ' above.
            Try
                msg = msg & "Pad " & args(0)
            Catch ex As Exception

            End Try
            Try
                msg = msg & "  User " & args(1)
            Catch ex As Exception

            End Try
            Try
                msg = msg & "   ? " & args(2)
            Catch ex As Exception

            End Try
            lbl_Commands.Text = msg

            Fase = 847
            'Opmaak aanpassen als cmdLine is meegegeven voor Instellingen, SerieLa, SerieJo of SerieVz
            If cmdLine = "INSTELLINGEN" Then
                ' Settings-only layout: the compose controls are hidden and the buttons move up,
                ' so the form shrinks to 580 by 650 and shows only the server fields.
                cmd_Einde.Location = New Point(420, 151)
                btnHelp.Location = New Point(420, 120)
                cmd_MailLokaal.Visible = False
                cmd_SmtpSend.Visible = False
                txt_Aan.Visible = False
                txt_Onderwerp.Visible = False
                btn_T1.Visible = False
                btn_T2.Visible = False
                btn_T3.Visible = False
                btn_T4.Visible = False
                btn_T5.Visible = False
                btn_T0.Visible = False
                txt_Body.Visible = False
                lsv_Bijlages.Visible = False
                cmd_Toevoegen.Visible = False
                cmd_Verwijder.Visible = False
                cmd_VerwijderAll.Visible = False
                lbl_Aan.Visible = False
                lbl_Onderwerp.Visible = False
                lbl_teksten.Visible = False
                txt_CC.Visible = False
                lbl_CC.Visible = False
                Me.Width = 580
                Me.Height = 650
                KomtVanHoofdmenu = True
                SetOverigeInstellingen(Me)
            Else
                If cmdLine = "SERIELA" Then
                    SetSerieLaInstellingen(Me)
                ElseIf cmdLine = "SERIEJO" Then
                    SetSerieJoInstellingen(Me)
                ElseIf cmdLine = "SERIEPRINTENSLIPS" Then
                    SetSeriePrintenSlipsInstellingen(Me)
                ElseIf cmdLine = "SERIEPRINTENKOSTPRIJS" Then
                    SetSeriePrintenKostPrijsInstellingen(Me)
                Else
                    SetOverigeInstellingen(Me)
                End If
            End If

            'Lijst met mailservers aanvullen.

            Dim BestaatFix As Boolean = False

            Dim Bnaam As String
            ' An existing MailAfzs.kop takes priority. In that case the empty branch skips the
            ' one-time mail.fix import.
            If File.Exists(Pad & "MailAfzs.kop") Then
                'Als er bestanden zijn dan verdient een 'Vorig' mail de voorkeur
            ElseIf ditJaar = 2019 And File.Exists(Pad & "mail.fix") Then       'Is een Afzender uit 2019             'Maar Is het de eerste keer dan een fix afzender 
                ' The import runs only when Starter found no senders. It fills row 1 from seven
                ' lines in a fixed order, with double quotes stripped. If the file is shorter,
                ' ReadLine returns Nothing and Replace throws, which ends Load in the Catch
                ' handler.
                If AfzLaatste = 0 Then
                    Bnaam = Pad & "mail.fix"      'De maak afzender is tijdelijk
                    Using leesSr As StreamReader = New StreamReader(Bnaam)
                        Afzenders(1, 1) = leesSr.ReadLine.Replace(Chr(34), "") ' naam
                        Afzenders(1, 2) = Afzenders(1, 1)                      ' visuele naam as user = naam
                        Afzenders(1, 3) = leesSr.ReadLine.Replace(Chr(34), "") ' User
                        Afzenders(1, 4) = leesSr.ReadLine.Replace(Chr(34), "") 'servers
                        Afzenders(1, 5) = leesSr.ReadLine.Replace(Chr(34), "") ' E-deel
                        Afzenders(1, 11) = leesSr.ReadLine.Replace(Chr(34), "") ' BCC
                        Dim a_Val As String
                        a_Val = leesSr.ReadLine.Replace(Chr(34), "") 'Authenticatie
                        ' Codes 1 to 4 become ports 25, 587, 465 and 2626. Any other value leaves
                        ' column 8 empty.
                        If Val(a_Val) = 1 Then
                            Afzenders(1, 8) = "25"
                        ElseIf Val(a_Val) = 2 Then
                            Afzenders(1, 8) = "587"
                        ElseIf Val(a_Val) = 3 Then
                            Afzenders(1, 8) = "465"
                        ElseIf Val(a_Val) = 4 Then
                            Afzenders(1, 8) = "2626"
                        End If
                        a_Val = leesSr.ReadLine.Replace(Chr(34), "") 'Login
                        ' The third character of the login line becomes the authentication flag
                        ' (column 7), and the second becomes the STARTTLS flag (column 9). For
                        ' example, "011" sets both to "1".
                        If a_Val.Length >= 3 Then
                            Afzenders(1, 7) = a_Val.Substring(2, 1)            'ERZ
                        End If
                        If a_Val.Length >= 2 Then
                            Afzenders(1, 9) = a_Val.Substring(1, 1)
                        End If

                        AfzLaatste = 1
                        ' The file is deleted after reading, so the import happens only once.
                        ' BestaatFix skips the default-sender selection below.
                        VulAfzender(1) : Defaultje = 1 : BestaatFix = True
                    End Using
                    File.Delete(Bnaam)
                End If
            End If

            If BestaatFix = False Then
                KnopNr = 0
                If instellingen.multiUser = "199959" Then
                    Try
                        ' If the user's sender value does not convert, the exception is ignored
                        ' and Defaultje keeps its earlier value.
                        Defaultje = ConvertToInt32(gebruiker.UserAfzender)
                    Catch ex As Exception
                    End Try
                Else
                    ErBnaam = Pad + "Maillaatste.kop"
                    Defaultje = 1
                    If File.Exists(ErBnaam) Then
                        Dim i1 As Integer = 0
                        Using reader1 = New StreamReader(ErBnaam)
                            ' Only the first line is read. Later passes do not advance the reader,
                            ' so for a file with more than one line the loop ends through the i1 >
                            ' 120 exit.
                            Do While Not reader1.EndOfStream
                                i1 = i1 + 1
                                If i1 = 1 Then
                                    Oude = reader1.ReadLine()
                                    Defaultje = ConvertToInt32(Oude)
                                End If
                                If i1 > 120 Then Exit Do
                            Loop
                        End Using
                    End If
                End If
                ' A zero index becomes 1, so row 1 is shown even if it is empty.
                If Defaultje = 0 Then Defaultje = 1
                VulAfzender(Defaultje)
            End If

        Catch ex As Exception
            ErModule = "LogiMail - frm_Mail - frm_Mail_Load" : ErPres()
        End Try

    End Sub

    '000.0003   verplaatst 
    Private Sub Starter()
        Try
            Dim j As Integer = 0, rij As String, rijen() As String
            Dim i, i1, j1 As Integer
            Fase = 0 : ErBnaam = ""
            '000.0002
            Fase = 10
            myHelpProvider.HelpNamespace = Pad + "lshelp13.chm" '000.0003
            Fase = 20
            ' In multi-user mode the user's own layout and order preferences replace the global
            ' ones in instellingen.
            If instellingen.multiUser = "199959" Then
                instellingen.werkGeverLaatstGeopend = gebruiker.werkGeverLaatstGeopend
                instellingen.werkGeverVolgorde = gebruiker.werkGeverVolgorde
                instellingen.werkNemerLaatstGeopend = gebruiker.werkNemerLaatstGeopend
                instellingen.werkNemerVolgorde = gebruiker.werkNemerVolgorde
                instellingen.KnoppenHoofdmenu = gebruiker.knoppenHoofdmenu
                instellingen.StartSchermInstelling = gebruiker.startschermInstelling
            End If

            Fase = 30
            j = 1
            ' Row 1 is always the manual-entry choice, so servers from the file start at row 2. A
            ' file with three lines gives MSlaatste = 4.
            Meelservers(1, 1) = "Zelf invullen"
            MSlaatste = 1
            If File.Exists(Pad + "MAILSERVERS.FIX") Then
                Fase = 31
                ErBnaam = Pad + "MAILSERVERS.FIX"
                Using leesSr As StreamReader = New StreamReader(ErBnaam)
                    Do While leesSr.EndOfStream = False
                        rij = leesSr.ReadLine
                        ' Each line needs at least five semicolon-separated fields. A shorter line
                        ' throws, and the list stays as far as it was read.
                        rijen = rij.Split(";")
                        j = j + 1
                        Meelservers(j, 1) = rijen(0)
                        Meelservers(j, 2) = rijen(1)
                        Meelservers(j, 3) = rijen(2)
                        Meelservers(j, 4) = rijen(3)
                        Meelservers(j, 5) = rijen(4)
                    Loop
                End Using
                MSlaatste = j
            End If
            Fase = 40
            For i1 = 1 To MSlaatste
                LstServers.Items.Add(Meelservers(i1, 1))
            Next

            Fase = 50
            AfzLaatste = 0
            ' The sender table is blanked before reading so that no row from an earlier load
            ' survives.
            For i1 = 0 To 20
                For j1 = 0 To 11
                    Afzenders(i1, j1) = ""
                Next
            Next

            'Lijst met afzenders aanvullen.
            Fase = 60 : i = 0
            If File.Exists(Pad + "MailAfzs.kop") Then
                Fase = 61
                ErBnaam = Pad + "MailAfzs.kop"
                Using leesSr As StreamReader = New StreamReader(ErBnaam)
                    Do While leesSr.EndOfStream = False
                        rij = leesSr.ReadLine
                        ' Lines are split on commas into twelve fields, matching what
                        ' SchrijfAfzNaarBestand writes. A value containing a comma shifts the
                        ' later columns, and a line with fewer than twelve fields throws.
                        ' AfzLaatste then stays 0, because it is set only after the loop.
                        rijen = rij.Split(",")
                        i = i + 1
                        Afzenders(i, 1) = rijen(0)
                        Afzenders(i, 2) = rijen(1)
                        Afzenders(i, 3) = rijen(2)
                        Afzenders(i, 4) = rijen(3)
                        Afzenders(i, 5) = rijen(4)
                        Afzenders(i, 6) = rijen(5)
                        Afzenders(i, 7) = rijen(6)
                        Afzenders(i, 8) = rijen(7)
                        Afzenders(i, 9) = rijen(8)
                        Afzenders(i, 10) = rijen(9)
                        Afzenders(i, 11) = rijen(10)
                        Afzenders(i, 12) = rijen(11)
                    Loop
                End Using
                AfzLaatste = i
            End If
            Fase = 70
            If AfzLaatste = 0 Then
                lblAfzNr.Text = "0"
            End If

            Fase = 99
        Catch ex As Exception
            ErModule = "LogiMail - frm_Mail - Starter" : ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Verplaatst van cmboAfzender_SelectionChangeCommitted
    ''' </summary>
    Public Sub VulAfzender(ByVal ffNr As Integer)
        Try
            Fase = 1
            ' Column use: 1 name, 2 server, 3 user, 4 password, 5 sender address, 6 sender name, 7
            ' authentication, 8 port, 9 STARTTLS, 11 BCC. Flags are stored as "0" or "1" text and
            ' turned into booleans here.
            txt_Naam.Text = Afzenders(ffNr, 1)
            txt_MailServer.Text = Afzenders(ffNr, 2)
            chk_Authenticatie.Checked = ConvertToBoolean(ConvertToInt32(Afzenders(ffNr, 7)))
            txt_UserName.Text = Afzenders(ffNr, 3)
            txt_Password.Text = Afzenders(ffNr, 4)
            txt_AfzEmail.Text = Afzenders(ffNr, 5)
            txt_AfzNaam.Text = Afzenders(ffNr, 6)
            txt_BCC.Text = Afzenders(ffNr, 11)
            GPoort.Text = Afzenders(ffNr, 8)
            chk_SSLUseStart.Checked = ConvertToBoolean(ConvertToInt32(Afzenders(ffNr, 9)))
            ' The pause field is always reset to 1 here, whatever column 12 of the row holds.
            lgs_PauzeTussenMails.Text = "1"

            '000.0004
            lblAfzNr.Text = ffNr.ToString

        Catch ex As Exception
            ErModule = "LogiMail - frm_Mail - VulAfzender" : ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Verplaatst van cmboAfzender_SelectionChangeCommitted
    ''' </summary>
    Public Sub SchrijfAfzenders(ByVal ffnr As Integer)
        Try
            Fase = 1
            Afzenders(ffnr, 1) = txt_Naam.Text
            Afzenders(ffnr, 2) = txt_MailServer.Text
            ' Check boxes are stored as "1" or "0", the form VulAfzender converts back. Column 10
            ' is not written here and keeps the value read from the file.
            If chk_Authenticatie.Checked = True Then
                Afzenders(ffnr, 7) = "1"
            Else
                Afzenders(ffnr, 7) = "0"
            End If
            Afzenders(ffnr, 3) = txt_UserName.Text
            Afzenders(ffnr, 4) = txt_Password.Text
            ' 000.0001
            Afzenders(ffnr, 5) = txt_AfzEmail.Text
            Afzenders(ffnr, 6) = txt_AfzNaam.Text
            ' 000.0001
            Afzenders(ffnr, 11) = txt_BCC.Text

            Afzenders(ffnr, 8) = GPoort.Text
            If chk_SSLUseStart.Checked = True Then
                Afzenders(ffnr, 9) = "1"
            Else
                Afzenders(ffnr, 9) = "0"
            End If
            ' This saves the table row only. SchrijfAfzNaarBestand must run afterwards for the
            ' change to reach the file.
            Afzenders(ffnr, 12) = lgs_PauzeTussenMails.Text

        Catch ex As Exception
            ErModule = "LogiMail - frm_Mail - SchrijfAfzenders" : ErPres()
        End Try
    End Sub

    'Verplaatst van cmboAfzender button
    Public Sub SchrijfAfzNaarBestand()
        Try
            Fase = 100
            ErBnaam = Pad + "MailAfzs.kop"
            ' CreateText overwrites the whole file. Only rows 1 to AfzLaatste are written, so
            ' AfzLaatste must already count any new sender.
            Dim SchrijfSr As StreamWriter = File.CreateText(ErBnaam)
            Dim Rij As String = "", i As Integer, j As Integer
            For i = 1 To AfzLaatste
                Rij = ""
                ' Fields 1 to 11 are each followed by a comma and field 12 ends the line, giving
                ' the twelve fields Starter splits on.
                For j = 1 To 11
                    Rij = Rij & Afzenders(i, j) & ","
                Next
                Rij = Rij & Afzenders(i, 12)
                SchrijfSr.WriteLine(Rij)
            Next
            SchrijfSr.Flush()
            SchrijfSr.Close()
        Catch ex As Exception
            ErModule = "LogiMail - frm_Mail - SchrijfAfzNaarBestand" : ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' verplaatst van cmdVerz_Click
    ''' </summary>
    Private Function convertToLI(ByVal ffS As String) As Integer
        convertToLI = 0
        Try
            ' Val reads the leading number of the port text. The result is the mail.fix port code
            ' minus one: "587" gives 1, "2626" gives 3, and "25", an empty string or any unknown
            ' port gives 0.
            Dim i As Double = Val(ffS)
            If i = 587 Then convertToLI = 1 : Exit Function
            If i = 465 Then convertToLI = 2 : Exit Function
            If i = 2626 Then convertToLI = 3 : Exit Function
            convertToLI = 0
        Catch ex As Exception
            ErModule = "LogiMail - frm_Mail - convertToLI" : ErPres()
        End Try

    End Function


    Private Sub cmd_Einde_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmd_Einde.Click
        Try
            Fase = 0 : ErBnaam = ""
            'Controleren serverveld is gevuld
            If txt_MailServer.Text.Trim = "" Then
                ' Yes returns the user to the empty server field without closing. No marks the
                ' form as left without saving before it closes.
                If MessageBox.Show("Veld Mailserver is leeg. Wilt u dat invullen? Anders wordt dit niet opgeslagen.", "Einde", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    Try
                        txt_MailServer.Focus()
                    Catch ex As Exception
                    End Try
                    Exit Sub
                Else
                    LeaveZonderOpslaan = True
                    Me.Close()
                    QuitApplication()
                End If
            End If
            ' += 000.0002
            mailInstellingen.smtpServer = txt_MailServer.Text.Trim
            mailInstellingen.smtpGebruikersNaam = txt_UserName.Text.Trim
            mailInstellingen.smtpWachtWoord = txt_Password.Text.Trim
            ' 000.0001
            If CheckEmail(txt_AfzEmail.Text, False) Then
                mailInstellingen.afzender = txt_AfzEmail.Text
            Else
                mailInstellingen.afzenderDisplayName = txt_AfzEmail.Text
            End If
            ' 000.0001
            mailInstellingen.poortIndex = GPoort.Text
            mailInstellingen.authenticatie = chk_Authenticatie.Checked
            mailInstellingen.tlsStart = chk_SSLUseStart.Checked

            Me.Close()
            QuitApplication()

        Catch ex As Exception
            ErModule = "LogiMail - frm_Mail - cmd_Einde_Click" : ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' verplaatst naar OfdEnFolders
    '''  verplaatst naar pnlFolders
    ''' </summary>
    Private Sub cmd_Toevoegen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmd_Toevoegen.Click

        Try
            Fase = 0 : ErBnaam = ""

            Try                                                         '000.0014
                Dim FfPos As Integer = 0, Pad1 As String = ""
                ' Only the folder of the first existing attachment is used to choose where the
                ' file dialog starts.
                For Each FolderStr As String In listMailGegevens(0).listAttachments
                    Pad1 = FolderStr
                    Exit For
                Next                 '000.0026

                Dim CheckSt As String = "logisal" & ditJaar.ToString
                ' InStr is 1-based and Substring is 0-based, so FfPos + 11 skips the
                ' eleven-character match plus one separator. For "c:\logisal2019\123\x.pdf", InStr
                ' gives 4 and Substring(15, 3) gives "123".
                FfPos = InStr(Pad1.ToLower, CheckSt)
                If FfPos > 0 Then
                    WgNr = Pad1.Substring(FfPos + 11, 3)
                    LeesWgStam()
                    ' The dialog starts in the folder from WG(36) only if that folder exists. Any
                    ' error above, such as no attachments yet, is ignored and the dialog uses its
                    ' default folder.
                    If Directory.Exists(WG(36)) Then ofd_BestandToevoegen.InitialDirectory = WG(36)
                End If
            Catch ex As Exception
            End Try
            '000.0014 >>
            If ofd_BestandToevoegen.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The file is added to both the ListView and the first mail's attachment list, so
                ' their positions stay aligned.
                Dim nwVoegItem As New System.Windows.Forms.ListViewItem(ofd_BestandToevoegen.FileName)
                lsv_Bijlages.Items.Add(nwVoegItem)
                listMailGegevens(0).listAttachments.Add(ofd_BestandToevoegen.FileName)
                BestandToegevoegd = True
            End If
            Delbests = False
            ' The delete-after-sending question is asked even when the file dialog was cancelled,
            ' and the answer replaces the earlier Delbests value.
            MessKop = "Uw bestanden" : MessBody = "Wilt u dat de bestanden (na het versturen) worden verwijderd? "

            Dim AntwoordInt As Windows.Forms.DialogResult = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If AntwoordInt = DialogResult.Yes Then Delbests = True
        Catch ex As Exception
            ErModule = "LogiMail - frm_Mail - cmd_Toevoegen_Click" : ErPres()
        End Try

    End Sub

    ''' <summary>
    ''' verplaatst naar PnlFolders
    ''' </summary>
    Private Sub cmd_Verwijder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmd_Verwijder.Click
        Try
            Fase = 0 : ErBnaam = ""
            If lsv_Bijlages.SelectedItems.Count = 0 Then
                MessageBox.Show("Selecteer de bijlage die verwijderd moet worden.", "LogiSal", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            ' The index is read before the item is removed from the ListView. It is then used on
            ' listAttachments, which relies on both lists having the same order. Only the first
            ' selected item is removed.
            Dim ffIndex As Integer = lsv_Bijlages.Items.IndexOf(lsv_Bijlages.SelectedItems.Item(0))
            lsv_Bijlages.SelectedItems.Item(0).Remove()
            listMailGegevens(0).listAttachments.RemoveAt(ffIndex)


        Catch ex As Exception
            ErModule = "LogiMail - frm_Mail - cmd_Verwijder_Click" : ErPres()
        End Try

    End Sub

    ''' <summary>
    ''' verplaatst van OfdEnFolders
    ''' verplaatst naar pnlFolders
    ''' </summary>
    Private Sub cmd_VerwijderAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmd_VerwijderAll.Click
        Try
            Fase = 0 : ErBnaam = ""
            ' Both lists are cleared together to keep them aligned.
            lsv_Bijlages.Items.Clear()
            listMailGegevens(0).listAttachments.Clear()

        Catch ex As Exception
            ErModule = "LogiMail - frm_Mail - cmd_VerwijderAll_Click" : ErPres()
        End Try

    End Sub

    ''' <summary>
    ''' verplaatst van OfdEnFolders
    ''' vervangen door lsvBijlages_Click
    ''' </summary>
    Private Sub lsv_Bijlages_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lsv_Bijlages.Click
        Try

            Fase = 0 : ErBnaam = ""
            If lsv_Bijlages.Items.Count = 0 Then Exit Sub

            '000.0012   Het wissen
            If cmdLine = "SERIELA" Then
                Dim FFIndex As Integer = lsv_Bijlages.Items.IndexOf(lsv_Bijlages.SelectedItems.Item(0))
                If MessageBox.Show("Wilt u regel " & CStr(FFIndex + 1) & " verwijderen?", "LogiSal", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.Yes Then
                    listMailGegevens.RemoveAt(FFIndex)
                    FillListView(Me, cmdLine)
                    ' After the rebuild, the row just above the removed one is scrolled into view.
                    ' When the first row was removed, nothing is scrolled.
                    If FFIndex > 0 Then
                        lsv_Bijlages.EnsureVisible(FFIndex - 1)
                    End If
                End If
            End If

        Catch ex As Exception
            ErModule = "LogiMail - frm_Mail - lsv_Bijlages_Click" : ErPres()
        End Try

    End Sub

    Private Sub OpslaanMailTekstGewijzigd()

        Try
            Dim AntwoordInt As Windows.Forms.DialogResult = MessageBox.Show("Wilt u de tekst opslaan?", "Mail tekst gewijzigd.", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If AntwoordInt = DialogResult.Yes Then

                Dim TekstBnaam As String = Pad + "mailtekst"
                ' Text numbers 1 to 5 choose mailtekst1.kop to mailtekst5.kop. For any other value
                ' the text also goes into the first mail record's BodyTekst, and the file written
                ' is "mailtekst" with no number or extension.
                Select Case TekstGetal
                    Case 1
                        TekstBnaam = TekstBnaam & "1.kop"
                    Case 2
                        TekstBnaam = TekstBnaam & "2.kop"
                    Case 3
                        TekstBnaam = TekstBnaam & "3.kop"
                    Case 4
                        TekstBnaam = TekstBnaam & "4.kop"
                    Case 5
                        TekstBnaam = TekstBnaam & "5.kop"
                    Case Else
                        listMailGegevens(0).BodyTekst = txt_Body.Text
                End Select
                ErBnaam = TekstBnaam

                ' The StreamWriter overwrites any existing file with the current body text.
                Dim SchrijfSR As StreamWriter = New StreamWriter(TekstBnaam)
                SchrijfSR.WriteLine(txt_Body.Text)
                SchrijfSR.Close()
            End If
        Catch ex As Exception
            ErModule = "LogiMail - frm_Mail - OpslaanMailTekstGewijzigd" : ErPres()
        End Try
    End Sub

    Public Sub ZetSchermOmNaarComponent()

        Try
            ' Copies the screen fields into mailInstellingen, including CC and BCC. The server
            ' text is not trimmed here, unlike in cmd_Einde_Click.
            mailInstellingen.smtpServer = txt_MailServer.Text
            mailInstellingen.smtpGebruikersNaam = txt_UserName.Text.Trim
            mailInstellingen.smtpWachtWoord = txt_Password.Text.Trim

            ' 000.0001
            If CheckEmail(txt_AfzEmail.Text, False) Then
                mailInstellingen.afzender = txt_AfzEmail.Text
            Else
                mailInstellingen.afzenderDisplayName = txt_AfzEmail.Text
            End If
            ' 000.0001
            mailInstellingen.poortIndex = GPoort.Text
            mailInstellingen.authenticatie = chk_Authenticatie.Checked
            mailInstellingen.tlsStart = chk_SSLUseStart.Checked
            mailInstellingen.bcc = txt_BCC.Text
            mailInstellingen.cc = txt_CC.Text

        Catch ex As Exception
            ErModule = "LogiMail - frm_Mail - ZetSchermOmNaarComponent" : ErPres()
        End Try
    End Sub

#End Region

End Class
