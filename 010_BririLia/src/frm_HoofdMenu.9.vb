' Runs the main menu form. It starts the separate module executables from the program folder
' `Pad`, passing the login name, and opens help pages and the next-year invoice in the browser.
' When the form is first shown it uses date thresholds and single-character flags in
' `instellingen.opties` so that each yearly notice, invoice and install prompt happens once. It
' also copies leftover old-year executables to their recorded install folders and then deletes
' them. Each changed flag is saved at once with `instellingen.WriteFile(gebruiker)`, so a later
' startup skips that step.
Imports System.IO
Imports LogiSal.GeneralFunctions

Partial Public Class frm_HoofdMenu
    Inherits System.Windows.Forms.Form

#Region "Variabelen frmhoofdmenu"
#End Region

    Private Sub btnHelp_Click(sender As Object, e As EventArgs) Handles btnHelp.Click
        Try
            ' The browser is opened through `Process.Start` on the URL. On failure the message
            ' shows that same URL, which is still held in `ErBnaam`.
            Fase = 796
            ErBnaam = ""
            ErBnaam = "https://support.salarispakket.example/"
            Process.Start(ErBnaam)
        Catch ex As Exception
            MessageBox.Show("Deze link werkt niet (meer). Vertel het ons svp. " + ErBnaam)
            Err.Clear()
        End Try
    End Sub

    Private Sub btnExit_Click(sender As Object, e As EventArgs) Handles btnExit.Click
        Try
            Fase = 706
            ErBnaam = ""
            ' The flag is set before `Close`, so it is already True while the form's closing code
            ' runs.
            quitingApplication = True
            Me.Close()
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - btnExit_Click"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Errors anywhere in this handler are swallowed by the outer `Catch`, so a failing yearly step
    ''' never stops the menu from appearing.
    ''' </summary>
    Private Sub frm_HoofdMenu_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try
            ' The three thresholds are 1 November of `ditJaar`, 2 December of `ditJaar`, and 11
            ' January of the following year.
            Dim JulianDate As New DateTime(ditJaar, 11, 1)
            Dim ExtJulianDate As New DateTime(ditJaar, 12, 2)
            Dim NueJulianDate As New DateTime(ditJaar + 1, 1, 11)
            Dim ConAch As Boolean = True
            Dim Vandaag As String = ""
            Dim Vandaag2 As Date
            If ConAch = True Then
                Fase = 300
                ' Demo copies and the demonstration office name leave here, so none of the
                ' invoice, install or cleanup steps below run for them.
                If DemoVersie Then Exit Sub
                If instellingen.naamKantoor.ToUpper.Trim = "DEMONSTRATIEPAKKET" Then Exit Sub
                Fase = 310
                Vandaag2 = DateTime.Now
                Fase = 320
                ' The menu item for next year's invoice is visible only from 2 December onward,
                ' the same threshold that opens the invoice automatically below.
                If Vandaag2 >= ExtJulianDate Then
                    tsmFactVolgendJaar.Visible = True
                Else
                    tsmFactVolgendJaar.Visible = False
                End If
                Fase = 325
                If DemoVersie = True Then
                    tsmLogiSalBestellen.Visible = True
                Else
                    tsmLogiSalBestellen.Visible = False
                End If
                Fase = 340
                If Vandaag2 >= JulianDate Then
                    ' `Mid` is 1-based and returns "" when the string is shorter than 9
                    ' characters, so a short `opties` string counts as "not yet shown".
                    If Mid(instellingen.opties, 9, 1) <> "1" Then
                        '*** als niet eerder uitgevoerd
                        Fase = 344
                        MessageBox.Show("Begin december sturen wij u een factuur voor het nieuwe jaar (tenzij er is opgezegd of u al betaald heeft). Controleer svp of wij het juiste e-mailadres hebben en eventueel uw licentie-grootte.",
                                        "LogiSal " + (ditJaar + 1).ToString, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        ' The flag is written to disk before leaving, so the notice appears on
                        ' only one startup per year.
                        instellingen.opties = VervangDeelString(instellingen.opties, 9, "1")
                        instellingen.WriteFile(gebruiker)
                        ' The early exit means the invoice is never opened on the same startup as
                        ' the notice. For example, on a first start on 5 December with flags 9 and
                        ' 10 both clear, this start shows the notice and the next start opens the
                        ' invoice.
                        Exit Sub '*** volgend jaar factuur niet automatisch op laten halen. Alleen na desbetreffende melding!
                    End If
                End If
                Fase = 350

                Fase = 352
                If Vandaag2 >= ExtJulianDate Then
                    If Mid(instellingen.opties, 10, 1) <> "1" Then
                        '*** als niet eerder uitgevoerd
                        Fase = 354
                        Fase = 356
                        ' The return value is not used. Flag 10 is set even when opening the
                        ' invoice failed, so the automatic attempt happens only once.
                        Dim NietOpvragen As Boolean = ShowFactVolgendJaar(True)
                        instellingen.opties = VervangDeelString(instellingen.opties, 10, "1")
                        instellingen.WriteFile(gebruiker)
                    End If
                End If

                Fase = 366
                If Vandaag2 >= NueJulianDate Then '*** kijken als het nieuwe jaar is aangebroken
                    ' `opties` is padded with "0" to at least 11 characters before position 11 is
                    ' read or replaced.
                    Do While instellingen.opties.Length < 11 : instellingen.opties += "0" : Loop
                    Fase = 368
                    If Mid(instellingen.opties, 11, 1) <> "1" Then '*** als niet eerder uitgevoerd
                        Fase = 370
                        ' The flag is saved before the question is asked, so closing the dialog in
                        ' any way still counts as having asked.
                        instellingen.opties = VervangDeelString(instellingen.opties, 11, "1")
                        instellingen.WriteFile(gebruiker)
                        Fase = 371
                        Dim Antwoord As Windows.Forms.DialogResult = Windows.Forms.MessageBox.Show("LogiSal" + (ditJaar + 1).ToString + " is beschikbaar." + Environment.NewLine + "Wilt u LogiSal" + (ditJaar + 1).ToString + " nu installeren via de website? " + Environment.NewLine + "Deze vraag komt maar 1 keer. U kunt altijd via de website installeren", "LogiSal " + (ditJaar + 1).ToString, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                        If Antwoord = Windows.Forms.DialogResult.Yes Then
                            Dim ErUrl As String = "https://www.salarisprogramma.example/downloads/download-logisal/"
                            Process.Start(ErUrl)
                        End If
                    End If
                End If
                Fase = 501

                '***** oude jaar verwijderen uit de pad van LogiSal
                Dim Huidige As String = ToolStripStatusLabel1.Text
                Dim LogiPad As String = ""
                ' `Vandaag` is reused as a file-name holder, not a date. Each block below sets it
                ' to an old program name, and inside the `Try` it is overwritten with the matching
                ' terms file name.
                Vandaag = "LogiSal2019" '*** oude programmanaam
                ' Padding to 17 characters makes positions 14 to 16 safe to read and replace. Each
                ' position guards the copy for one old program name.
                Do While instellingen.opties.Length < 17 : instellingen.opties += "0" : Loop
                If Mid(instellingen.opties, 14, 1) = "1" Then

                Else
                    ' The copy runs only when the old executable still sits in `Pad`. Flag 14 is
                    ' set afterwards even if the file was absent or the copy failed, so this is
                    ' tried only once.
                    If File.Exists(Pad + Vandaag + ".exe") Then   '** oude programma moet nog openstaan.
                        ToolStripStatusLabel1.Text = ToolStripStatusLabel1.Text + "    >> MOMENT A.U.B. INSTELLINGEN 9 WORDEN BIJGEWERKT <<"
                        ' `Refresh` repaints the form so the waiting text is visible before the
                        ' registry and file work blocks the UI thread.
                        Me.Refresh()
                        Try
                            Dim ProgramKey As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser
                            Fase = 502
                            ' The target folder is read from the `OpgestartIn` value under
                            ' `HKCU\<old name>\Settings`. A missing key or value throws here, and
                            ' the `Catch` below skips both copies.
                            Using VersieKey As Microsoft.Win32.RegistryKey = ProgramKey.OpenSubKey(Vandaag, True)
                                Using SettingsKey As Microsoft.Win32.RegistryKey = VersieKey.OpenSubKey("Settings", True)
                                    LogiPad = SettingsKey.GetValue("OpgestartIn").ToString
                                End Using
                            End Using
                            ' The copy overwrites any existing file of the same name in the
                            ' recorded folder.
                            File.Copy(Pad + Vandaag + ".exe", LogiPad + Vandaag + ".exe", True)
                            Vandaag = "lvvw9.rev" '*** bestand moet nog verwijdert worden.
                            If File.Exists(Pad + Vandaag) Then
                                Fase = 511
                                ' The terms file is copied under the fixed name
                                ' `leveringsvoorwaarden.pdf`, overwriting an earlier copy.
                                File.Copy(Pad + Vandaag, LogiPad + "leveringsvoorwaarden.pdf", True)
                            End If
                        Catch ex As Exception
                            Err.Clear()
                        End Try
                        ToolStripStatusLabel1.Text = Huidige
                    End If
                    instellingen.opties = VervangDeelString(instellingen.opties, 14, "1")
                    instellingen.WriteFile(gebruiker)
                End If

                ' This block repeats the one above for another old name, using flag 15 and its own
                ' terms file.
                Vandaag = "LogiSal2018"
                If Mid(instellingen.opties, 15, 1) = "1" Then

                Else
                    If File.Exists(Pad + Vandaag + ".exe") Then
                        ToolStripStatusLabel1.Text = ToolStripStatusLabel1.Text + "    >> MOMENT A.U.B. INSTELLINGEN 9 WORDEN BIJGEWERKT <<"
                        Me.Refresh()
                        Try
                            Dim ProgramKey As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser
                            Fase = 502
                            Using VersieKey As Microsoft.Win32.RegistryKey = ProgramKey.OpenSubKey(Vandaag, True)
                                Using SettingsKey As Microsoft.Win32.RegistryKey = VersieKey.OpenSubKey("Settings", True)
                                    LogiPad = SettingsKey.GetValue("OpgestartIn").ToString
                                End Using
                            End Using
                            File.Copy(Pad + Vandaag + ".exe", LogiPad + Vandaag + ".exe", True)

                            Vandaag = "lvvw8.rev" '*** bestand moet nog verwijdert worden.
                            If File.Exists(Pad + Vandaag) Then
                                Fase = 511
                                File.Copy(Pad + Vandaag, LogiPad + "leveringsvoorwaarden.pdf", True)
                            End If
                        Catch ex As Exception
                            Err.Clear()
                        End Try
                        ToolStripStatusLabel1.Text = Huidige
                    End If
                    instellingen.opties = VervangDeelString(instellingen.opties, 15, "1")
                    instellingen.WriteFile(gebruiker)
                End If

                ' This block is the same again for a third name, using flag 16.
                Vandaag = "LogiSal2017"
                If Mid(instellingen.opties, 16, 1) = "1" Then

                Else
                    If File.Exists(Pad + Vandaag + ".exe") Then
                        ToolStripStatusLabel1.Text = ToolStripStatusLabel1.Text + "    >> MOMENT A.U.B. INSTELLINGEN 9 WORDEN BIJGEWERKT <<"
                        Me.Refresh()
                        Try
                            Dim ProgramKey As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser
                            Fase = 502
                            Using VersieKey As Microsoft.Win32.RegistryKey = ProgramKey.OpenSubKey(Vandaag, True)
                                Using SettingsKey As Microsoft.Win32.RegistryKey = VersieKey.OpenSubKey("Settings", True)
                                    LogiPad = SettingsKey.GetValue("OpgestartIn").ToString
                                End Using
                            End Using
                            File.Copy(Pad + Vandaag + ".exe", LogiPad + Vandaag + ".exe", True)

                            Vandaag = "lvvw7.rev" '*** bestand moet nog verwijdert worden.
                            If File.Exists(Pad + Vandaag) Then
                                Fase = 511
                                File.Copy(Pad + Vandaag, LogiPad + "leveringsvoorwaarden.pdf", True)
                            End If
                        Catch ex As Exception
                            Err.Clear()
                        End Try
                        ToolStripStatusLabel1.Text = Huidige
                    End If
                    instellingen.opties = VervangDeelString(instellingen.opties, 16, "1")
                    instellingen.WriteFile(gebruiker)
                End If

                '*** hierboven wel uitvoeren.
                Pause(1.0)
                If System.IO.File.Exists(Pad + "LogiSal2019.exe") Then File.Delete(Pad + "LogiSal2019.exe")
                If System.IO.File.Exists(Pad + "lvvw9.rev") Then File.Delete(Pad + "lvvw9.rev")
                If System.IO.File.Exists(Pad + "LogiSal2018.exe") Then File.Delete(Pad + "LogiSal2018.exe")
                If System.IO.File.Exists(Pad + "lvvw8.rev") Then File.Delete(Pad + "lvvw8.rev")
                If System.IO.File.Exists(Pad + "LogiSal2017.exe") Then File.Delete(Pad + "LogiSal2017.exe")
                If System.IO.File.Exists(Pad + "lvvw7.rev") Then File.Delete(Pad + "lvvw7.rev")
                ToolStripStatusLabel1.Text = Huidige
            End If
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when `LicGeg(7)` looks like a postcode. Its first four characters must
    ''' have a numeric value above 0, and without spaces it must be at least 6 characters long.
    ''' </summary>
    Private Function CheckPostcodeLicentiehouder() As Boolean
        'Controleer postcode aanwezig in postcode veld Licentiegegevens op de database.
        'Zoniet kan factuur niet worden weergegeven.
        Dim PostcodeOk As Boolean = False
        Try
            LeesLicentieGegevens()
            Fase = 332
            Dim Postcode As String = ""
            '************** postcode van de licentiehouder testen op geldigheid.
            Postcode = LicGeg(7).Substring(0, 4)
            Dim PCString As String = LicGeg(7).Replace(" ", "")
            If Val(Postcode) > 0 And PCString.Length >= 6 Then
                PostcodeOk = True
                Return PostcodeOk
            Else
                Fase = 334
            End If
        Catch
            Err.Clear()
        End Try
        Return PostcodeOk
    End Function

    ''' <summary>
    ''' Builds the invoice file name for next year and opens it in the browser. It returns True once
    ''' the browser start succeeded and False after any error.
    ''' </summary>
    Private Function ShowFactVolgendJaar(Optional ViaOpstart As Boolean = False) As Boolean
        Dim AntwoordTekst As Boolean = False
        Try
            Fase = 220
            '******************* PDF bestand klaarzetten voor open
            Dim AfdrukbaarBestand As String = (ditJaar + 1).ToString.Substring(2, 2)
            Dim Correctie As Integer = 35
            Dim Alftb = "MSCDEHNBGP"
            Dim Incijfers As String = LogiKlantnr
            ' Digits 2 to 5 of `LogiKlantnr` each pick one letter from `Alftb`: digit d gives the
            ' (d+1)th letter, so 0 gives the first and 9 the tenth. A non-digit or a customer
            ' number shorter than 5 characters makes `CInt` throw, which shows the error message.
            AfdrukbaarBestand += Mid(Alftb, CInt(Mid(Incijfers, 2, 1)) + 1, 1)
            AfdrukbaarBestand += Mid(Alftb, CInt(Mid(Incijfers, 3, 1)) + 1, 1)
            AfdrukbaarBestand += Mid(Alftb, CInt(Mid(Incijfers, 4, 1)) + 1, 1)
            AfdrukbaarBestand += Mid(Alftb, CInt(Mid(Incijfers, 5, 1)) + 1, 1)
            ' The numeric tail is the length of the office name plus 35. For example, a
            ' 10-character name adds "45", giving a name like "25" + four letters + "45.pdf".
            Dim Optel As Integer = Len(instellingen.naamKantoor) '*** eerst naam kantoor
            Optel += Correctie '*** correctie erbij
            AfdrukbaarBestand += Optel.ToString
            AfdrukbaarBestand += ".pdf"
            ' The computed name is also kept in `Oude` for later use by other code.
            Oude = AfdrukbaarBestand  'voor een optioneel tweede exemplaar (indien e-mail ontbreekt)
            Fase = 240
            '***** pdf openen
            Dim ErUrl As String = "https://www.salarisprogramma.example/html/factuurnt/" + AfdrukbaarBestand.ToLower + "?doel=fact"  'doel wordt als  verificatie op de website gebruikt
            Process.Start(ErUrl)
            AntwoordTekst = True
        Catch ex3 As Exception
            MsgBox("Foutmelding tijdens ophalen factuur")
        End Try
        Return AntwoordTekst
    End Function

    Private Sub frm_HoofdMenu_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        RichtHetFormulierIn()
    End Sub

    Private Sub ApgArchitecten_Click(sender As Object, e As EventArgs) Handles ApgArchitecten.Click
        Try
            Fase = 805
            ErBnaam = ""
            ' When `multiUser` equals this fixed value, the per-user settings are reloaded for the
            ' logged-in name. Otherwise the shared settings file is reread.
            If instellingen.multiUser = "199959" Then
                gebruiker.ReadFile(instellingen, gebruiker.loginNaam)
            Else
                instellingen.ReadFile()
            End If
            Fase = 806
            ' Fetches the latest messaging component for this module before the menu choice is
            ' saved and the executable is started.
            DownloadNieuwsteVersieBerichtenverkeer("APG")
            Fase = 807
            ' The menu code is written to the settings file before the module starts. The module
            ' receives only the login name as its argument.
            instellingen.keuzeMenu = "81"
            instellingen.WriteFile(gebruiker)
            ErBnaam = Pad & "APG.exe"
            Process.Start(ErBnaam, gebruiker.loginNaam)
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - ApgArchitecten_Click"
            ErPres()
        End Try
    End Sub

    Private Sub tsmPaCentric_Click(sender As Object, e As EventArgs) Handles tsmPaCentric.Click
        Try
            Fase = 751
            ErBnaam = ""
            If instellingen.multiUser = "199959" Then
                gebruiker.ReadFile(instellingen, gebruiker.loginNaam)
            Else
                instellingen.ReadFile()
            End If
            Fase = 800
            ' When the module is already running, OK stops here. Cancel falls through and starts a
            ' second instance.
            If LogiSalStartGeneral.CheckModuleAlInGebruik("PensioenAangifte") Then
                Dim Antwoord As DialogResult = MessageBox.Show("LogiSal PensioenAangifte staat al open. Klik op OK en activeer PensioenAangifte in uw taakbalk.", "Module dubbel", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation)
                If Antwoord = DialogResult.OK Then
                    Exit Sub
                End If
            End If
            DownloadNieuwsteVersieBerichtenverkeer("PA")
            instellingen.keuzeMenu = "82"
            instellingen.WriteFile(gebruiker)
            ErBnaam = Pad & "pensaang.exe"
            Process.Start(ErBnaam, gebruiker.loginNaam)
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - tsmPaCentric_Click"
            ErPres()
        End Try
    End Sub

    Private Sub SpaWW_toolstripmenuitem_Click(sender As Object, e As EventArgs) Handles SpaWW_toolstripmenuitem.Click
        Try
            Fase = 770
            ErBnaam = ""
            ErBnaam = Pad + "spaww.exe"
            ' Starts the module directly, without reloading settings or writing a menu choice.
            Process.Start(ErBnaam, gebruiker.loginNaam)
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - SpawwToolStripMenuItem_Click"
            ErPres()
        End Try
    End Sub

    Private Sub tsm_Cript_Click(sender As Object, e As EventArgs) Handles tsm_Cript.Click
        Try
            Fase = 770
            ErBnaam = ""
            ErBnaam = Pad + "logicrypt.exe"
            Process.Start(ErBnaam)
        Catch ex As Exception
            ' Any failure, not only a missing file, shows this same not-found message.
            MessageBox.Show("LogiCrypt niet gevonden. ")
        End Try
    End Sub

    Private Sub Werkkostenregeling_Click(sender As Object, e As EventArgs) Handles Werkkostenregeling.Click
        Try
            Fase = 721
            ErBnaam = Pad + "wkr.exe"
            Process.Start(ErBnaam, gebruiker.loginNaam)
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - Werkkostenregeling_Click"
            ErPres()
        End Try
    End Sub

    Private Sub tsm_AzlPA_Click(sender As Object, e As EventArgs) Handles tsm_AzlPA.Click
        Try
            Fase = 728
            ErBnaam = ""
            If instellingen.multiUser = "199959" Then
                gebruiker.ReadFile(instellingen, gebruiker.loginNaam)
            Else
                instellingen.ReadFile()
            End If
            Fase = 800
            ' This repeats the pension module start, but stores menu code "74" instead of "82".
            If LogiSalStartGeneral.CheckModuleAlInGebruik("pensioenaangifte") Then
                Dim Antwoord As DialogResult = MessageBox.Show("LogiSal PensioenAangifte staat al open. Klik op OK en activeer PensioenAangifte in uw taakbalk.", "Module dubbel", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation)
                If Antwoord = DialogResult.OK Then
                    Exit Sub
                End If
            End If
            DownloadNieuwsteVersieBerichtenverkeer("PA")
            instellingen.keuzeMenu = "74"
            instellingen.WriteFile(gebruiker)
            ErBnaam = Pad & "pensaang.exe"
            Process.Start(ErBnaam, gebruiker.loginNaam)
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - tsm_AzlPA_Click"
            ErPres()
        End Try
    End Sub

    Private Sub tsmSpecLIV_Click(sender As Object, e As EventArgs) Handles tsmSpecLIV.Click
        Try
            Fase = 791
            ErBnaam = ""
            ErBnaam = Pad + "LIV.exe"
            Process.Start(ErBnaam, gebruiker.loginNaam)
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - tsmSpecLIV_Click"
            ErPres()
        End Try
    End Sub

    Private Sub tsmFactVolgendJaar_Click(sender As Object, e As EventArgs) Handles tsmFactVolgendJaar.Click
        Try
            Fase = 401
            ErBnaam = "Factuurvolgendjaar"
            ' The manual menu path uses the same URL builder as the automatic startup path. The
            ' result is not used and no options flag is changed, so it can be repeated freely.
            Dim Opgehaald As Boolean = ShowFactVolgendJaar(False)
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - tsmFactVolgendJaar_Click"
            ErPres()
        End Try
    End Sub

    Private Sub tsmBerichtenverkeerHelp_Click(sender As Object, e As EventArgs) Handles tsmBerichtenverkeerHelp.Click
        Try
            Fase = 618
            ErBnaam = "https://support.salarispakket.example/kennisbank/berichtenverkeer-logisal"
            ' As with the general help button, a failure shows the URL from `ErBnaam` in the
            ' message.
            Process.Start(ErBnaam)
        Catch ex As Exception
            MessageBox.Show("Deze link werkt niet (meer). Vertel het ons svp. " + ErBnaam)
            Err.Clear()
        End Try
    End Sub

End Class
